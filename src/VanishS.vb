' Small explosion: a sprite centered on the given point that draws the seven 32×32 tiles in order,
' three draws each (21 frames), and then raises BeErase.
Imports DxLibDLL

Public Class VanishS

    Inherits Sprite

    Private fErase As Integer
    Private vIndex As Integer
    Private vTime As Integer

    Public Sub New(ByVal pX As Integer, ByVal pY As Integer)

        ' 16 is half of 32, so the tile is centered on the point.
        Me.X = pX - 16
        Me.Y = pY - 16

        vIndex = 0
        vTime = 0

        fErase = 0

    End Sub

    Public Sub DrawEx()

        DX.DrawGraph(X, Y, hVanishSm(vIndex), 1)
        vTime = vTime + 1
        If vTime > 2 Then

            vIndex = vIndex + 1
            vTime = 0

        End If

        ' Set on the call that moves past tile 6. hVanishSm(7) is never read as long as the owner
        ' removes the effect when it sees BeErase.
        If vIndex > 6 Then

            fErase = 1

        End If

    End Sub

    '消去
    Public ReadOnly Property BeErase As Integer
        Get
            Return fErase
        End Get
    End Property

End Class
