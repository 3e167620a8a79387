Imports DxLibDLL

Public Class Ballet

    Inherits Sprite

    Private fKind As Integer
    Private fVX As Double
    Private fVY As Double

    Public Sub New(ByVal pX As Integer, ByVal pY As Integer, ByVal pKind As Integer, ByVal pRad As Double)

        Me.Handle = hBallet(pKind)

        ' Centred on the given point.
        Me.X = pX - Width / 2
        Me.Y = pY - Height / 2

        fKind = pKind
        fVX = Math.Cos(pRad) * SPEED_BALLET
        fVY = Math.Sin(pRad) * SPEED_BALLET
        ' Not clamped, so leaving the field sets Out and BalletMove removes the bullet.
        Me.Revise = DFALSE

    End Sub

    Public Sub MoveEx()

        ' A reflecting bullet turns back before it would cross the top or bottom of the field.
        If fKind = BALLET_REFLECT AndAlso (Y + fVY < SCREEN_Y OrElse Y + Height + fVY > SCREEN_Y + SCREEN_H) Then
            fVY = -fVY
        End If

        Move(fVX, fVY)

    End Sub

    Public Sub DrawEx()

        DX.DrawGraph(X, Y, Handle, 1)

    End Sub

End Class
