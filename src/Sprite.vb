' Base for on-screen objects: it holds a picture handle, a position and a size, and moves inside
' the play field. Setting Handle reads the picture's size, which Move needs for its right and
' bottom checks. After each step Move either clamps the sprite inside the field or, when Revise is
' off, marks it Out for its owner to remove.
Imports DxLibDLL

Public Class Sprite

    Private fHandle As Integer      'ハンドル
    Private fX As Double            '座標X
    Private fY As Double            '座標Y
    Private fW As Double            '幅
    Private fH As Double            '高さ
    Private fRevise As Integer
    ''' <summary>
    ''' Move sets this to DTRUE and never clears it.
    ''' </summary>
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

        ' The field runs from SCREEN_X to SCREEN_X+SCREEN_W and from SCREEN_Y to
        ' SCREEN_Y+SCREEN_H, that is x 0–640 and y 80–400.
        If fX < SCREEN_X Then                      '左
            If fRevise = DTRUE Then
                fX = SCREEN_X
            Else
                fOut = DTRUE
            End If
        End If
        ' Example: a sprite 32 wide at x 610 moving +5 ends at 615+32 = 647 > 640, so it is either
        ' clamped to 608 or flagged Out.
        If (fX + fW) > SCREEN_X + SCREEN_W Then    '右
            If fRevise = DTRUE Then
                fX = SCREEN_X + SCREEN_W - fW
            Else
                fOut = DTRUE
            End If
        End If
        If fY < SCREEN_Y Then                      '上
            If fRevise = DTRUE Then
                fY = SCREEN_Y
            Else
                fOut = DTRUE
            End If
        End If
        If (fY + fH) > SCREEN_Y + SCREEN_H Then    '下
            If fRevise = DTRUE Then
                fY = SCREEN_Y + SCREEN_H - fH
            Else
                fOut = DTRUE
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
            ' Width and height are only set here, so a sprite whose Handle is never set keeps a
            ' size of 0.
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
            ' Stored as an Integer and compared with DTRUE in Move.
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
