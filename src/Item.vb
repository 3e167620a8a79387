' A pickup that moves one unit left per MoveEx call and swaps its kind with 1 - fKind every 60
' calls; Kind reports the current kind and DrawEx draws the matching hItem image.
Imports DxLibDLL

Public Class Item
    Inherits Sprite
    Private fKind As Integer = ITEMS_POW

    Private vTime As Integer
    Public Sub New(pX As Integer, pY As Integer)
        Me.X = pX
        Me.Y = pY
        Me.Revise = DFALSE
    End Sub
    Public Sub MoveEx()
        Move(-1, 0)
        ' The counter wraps from 99998 to 0, and the vTime > 0 test keeps that 0 from triggering a
        ' kind swap.
        vTime = (vTime + 1) Mod 99999
        If vTime > 0 And vTime Mod 60 = 0 Then
            fKind = 1 - fKind
        End If
    End Sub
    Public Sub DrawEx()
        DX.DrawGraph(Me.X, Me.Y, hItem(fKind), 1)
    End Sub
    Public ReadOnly Property Kind() As Integer
        Get
            Return fKind
        End Get
    End Property
End Class
