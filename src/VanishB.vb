' Large explosion: a sprite centered on the given point that plays the nine 96×96 tiles once,
' moving to the next tile every three draws. It then raises BeErase so VanishDraw can remove it.
Imports DxLibDLL

Public Class VanishB

    Inherits Sprite

    Private fErase As Integer
    Private vIndex As Integer
    Private vTime As Integer

    Public Sub New(ByVal pX As Integer, ByVal pY As Integer)

        ' 48 is half of 96, so the given point becomes the middle of the tile.
        Me.X = pX - 48
        Me.Y = pY - 48

        vIndex = 0
        vTime = 0

        fErase = 0

    End Sub

    Public Sub DrawEx()

        ' LoadDivGraph stores the 3×3 sheet row by row, and this order reads it column by column.
        Dim vIndexs() As Integer = {0, 3, 6, 1, 4, 7, 2, 5, 8}

        DX.DrawGraph(X, Y, hVanishBg(vIndexs(vIndex)), 1)
        vTime = vTime + 1
        ' Each picture stays for 3 draws. Indexes 0 to 8 are shown, 27 frames in all.
        If vTime > 2 Then

            vIndex = vIndex + 1
            vTime = 0

        End If

        ' Tested in the same call that moves past tile 8. Once VanishDraw removes the effect,
        ' index 9 is never drawn.
        If vIndex > 8 Then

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
