Imports DxLibDLL

Public Class Enemy

    Inherits Sprite

    Private fKind As Integer                        '0〜2:雑魚 3:中ボス 4〜6:ボス
    Private fShield As Integer
    Private fScore As Integer
    Private fVX As Integer
    Private fVY As Integer
    Private vTime As Integer

    Public Sub New(ByVal pKind As Integer)

        ' Indexed by kind, as hEnemy is.
        Dim vShields() As Integer = {1, 2, 3, 30, 100, 120, 140}

        Me.Handle = hEnemy(pKind)

        fKind = pKind
        fShield = vShields(pKind)
        fScore = fShield * 100

        If fKind < 3 Then
            ' A zako enters at a random edge and height and leaves at the other side.
            Me.Revise = DFALSE
            Me.Y = SCREEN_Y + DX.GetRand(SCREEN_H - Height)
            If DX.GetRand(1) = 0 Then
                Me.X = SCREEN_W - Width
                fVX = -SPEED_ENEMY
            Else
                Me.X = SCREEN_X
                fVX = SPEED_ENEMY
            End If
        Else
            ' Mid-boss and boss come in at the right edge and stay in the field.
            Me.Revise = DTRUE
            Me.X = SCREEN_W - Width
            Me.Y = SCREEN_Y + (SCREEN_H - Height) / 2
            fVX = -SPEED_ENEMY
        End If

    End Sub

    Public Sub MoveEx()

        ' Frames between shots, indexed by kind.
        Dim vRapids() As Integer = {90, 90, 90, 60, 60, 60, 60}

        ' Mid-boss and boss stop near the right edge, then move up and down.
        If fKind >= 3 AndAlso fVX < 0 AndAlso X <= SCREEN_W - Width * 2 Then
            fVX = 0
            fVY = SPEED_ENEMY
        End If
        If (fVY < 0 AndAlso Y <= SCREEN_Y) OrElse (fVY > 0 AndAlso Y + Height >= SCREEN_Y + SCREEN_H) Then
            fVY = -fVY
        End If

        Move(fVX, fVY)

        vTime = vTime + 1
        If vTime Mod vRapids(fKind) = 0 Then
            Select Case fKind
                Case 3                                                      '中ボス
                    BalletFire(FIRE_3WAY, X + Width / 2, Y + Height / 2, BALLET_NORM)
                Case Is > 3                                                 'ボス
                    BalletFire(FIRE_5WAY, X + Width / 2, Y + Height / 2, BALLET_REFLECT)
                Case Else                                                   '雑魚
                    BalletMake(X + Width / 2, Y + Height / 2, BALLET_NORM, AIM_AIMING)
            End Select
        End If

    End Sub

    Public Sub DrawEx()

        If fVX > 0 Then
            DX.DrawTurnGraph(X, Y, Handle, 1)
        Else
            DX.DrawGraph(X, Y, Handle, 1)
        End If

    End Sub

    '種類
    Public ReadOnly Property Kind As Integer
        Get
            Return fKind
        End Get
    End Property

    'シールド
    Public Property Shield As Integer
        Get
            Return fShield
        End Get
        Set(ByVal value As Integer)
            fShield = value
        End Set
    End Property

    '破壊時の得点(倍率前)
    Public ReadOnly Property Score As Integer
        Get
            Return fScore
        End Get
    End Property

End Class
