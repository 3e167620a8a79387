' Player bullet: a sprite with the shot picture that moves sideways by SPEED_SHOT each frame and
' is drawn mirrored when flying left.
Imports DxLibDLL

Public Class Shot

    Inherits Sprite

    Private fDir As Integer

    Public Sub New(ByVal pX As Integer, ByVal pY As Integer, Optional ByVal pDir As Integer = 0)

        Me.Handle = hShot

        Me.X = pX
        Me.Y = pY

        fDir = pDir
        ' Shots are not clamped at the edge. Move flags them Out instead, and ShotMove then
        ' removes them.
        Me.Revise = DFALSE

    End Sub

    Public Sub MoveEx()

        ' Indexed by direction: DIR_RIGHT (0) gives +1 and DIR_LEFT (1) gives -1, so a shot moves
        ' 5 px per frame.
        Dim vVx() As Integer = {1, -1}

        Move(vVx(fDir) * SPEED_SHOT, 0)

    End Sub

    Public Sub DrawEx()

        If fDir = DIR_RIGHT Then
            DX.DrawGraph(X, Y, Handle, 1)
        Else
            DX.DrawTurnGraph(X, Y, Handle, 1)
        End If

    End Sub

    '向き
    Public ReadOnly Property Dir As Integer
        Get
            Return fDir
        End Get
    End Property

End Class
