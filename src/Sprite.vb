Imports DxLibDLL

''' <summary>
''' Base class for drawn objects. It holds position and image size and handles the field edges.
''' </summary>
Public Class Sprite

    Private fHandle As Integer      'ハンドル
    Private fX As Double            '座標X
    Private fY As Double            '座標Y
    Private fW As Double            '幅
    Private fH As Double            '高さ
    Private fRevise As Integer
    Private fOut As Integer

    Public Sub New()

    End Sub

    '描画
    Public Sub Draw()
        DX.DrawGraph(fX, fY, fHandle, 1)
    End Sub

    '移動
    Public Sub Move(ByVal pVX As Double, ByVal pVY As Double)

        fX = fX + pVX
        fY = fY + pVY

        If fX < 0 Then                      '左
            If fRevise = 1 Then
                fX = 0
            Else
                ' Out is never cleared here, so once a sprite is outside it stays marked even if
                ' it moves back.
                fOut = 1
            End If
        End If
        If (fX + fW) > 640 Then             '右
            If fRevise = 1 Then
                fX = 640 - fW
            Else
                fOut = 1
            End If
        End If
        If fY < 80 Then                     '上
            If fRevise = 1 Then
                fY = 80
            Else
                fOut = 1
            End If
        End If
        If (fY + fH) > 400 Then             '下
            If fRevise = 1 Then
                fY = 400 - fH
            Else
                fOut = 1
            End If
        End If

    End Sub

    'ハンドル
    Public Property Handle As Object
        Get
            Return fHandle
        End Get
        Set(ByVal value As Object)
            fHandle = value
            ' Width and height come only from here. A sprite whose Handle is never set has size 0
            ' and is bounded by its top-left point.
            DX.GetGraphSize(fHandle, fW, fH)
        End Set
    End Property

    'X座標
    Public Property X As Object
        Get
            Return fX
        End Get
        Set(ByVal value As Object)
            fX = value
        End Set
    End Property

    'Y座標
    Public Property Y As Object
        Get
            Return fY
        End Get
        Set(ByVal value As Object)
            fY = value
        End Set
    End Property

    '幅
    Public ReadOnly Property Width As Object
        Get
            Return fW
        End Get
    End Property

    '高さ
    Public ReadOnly Property Height As Object
        Get
            Return fH
        End Get
    End Property

    '補正
    Public Property Revise As Object
        Get
            Return fRevise
        End Get
        Set(ByVal value As Object)
            fRevise = value
        End Set
    End Property

    'OUT判定
    Public Property Out As Integer
        Get
            Return fOut
        End Get
        Set(ByVal value As Integer)
            fOut = value
        End Set
    End Property

End Class
