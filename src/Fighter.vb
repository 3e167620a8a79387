Imports DxLibDLL

Public Class Fighter

    Inherits Sprite

    ''' <summary>
    ''' Facing direction, read by MoveEx to place each shot and by DrawEx to mirror the picture.
    ''' </summary>
    Private fDir As Integer
    Private fHP As Integer
    ''' <summary>
    ''' Frames of invincibility left; Damage sets it to 60 and MoveEx lowers it by one each frame,
    ''' so IsInvinsible reads DTRUE for those 60 frames.
    ''' </summary>
    Private fInvinsible As Integer                  '無敵時間(フレーム)
    Private vRapid As Integer                       '次のショットまで
    Private vPushTurn As Integer                    'ボタン連打しない用

    Public Sub New()

        Me.Handle = hFighter
        ' Clamped, so the fighter never leaves the field.
        Me.Revise = DTRUE

        Me.X = SCREEN_X + (SCREEN_W - Width) / 2
        Me.Y = SCREEN_Y + (SCREEN_H - Height) / 2

        fDir = DIR_RIGHT
        fHP = 3

    End Sub

    Public Sub MoveEx(ByVal pPad As Integer)

        Dim vVX As Integer
        Dim vVY As Integer
        Dim vShotW As Integer
        Dim vShotH As Integer

        ' Each check overwrites the one before, so with left and right both held the fighter goes
        ' right, and with up and down both held it goes down; a diagonal moves SPEED_PLAYER on
        ' each axis.
        If pPad And DX.PAD_INPUT_LEFT Then vVX = -SPEED_PLAYER
        If pPad And DX.PAD_INPUT_RIGHT Then vVX = SPEED_PLAYER
        If pPad And DX.PAD_INPUT_UP Then vVY = -SPEED_PLAYER
        If pPad And DX.PAD_INPUT_DOWN Then vVY = SPEED_PLAYER
        Move(vVX, vVY)

        ' vPushTurn stays 1 while the turn button is held, so one press turns only once; releasing
        ' the button clears it for the next press.
        If pPad And oConfig.TurnButton Then
            If vPushTurn = 0 Then                                   '方向転換(押しっぱなしは1回)
                ' Swapping by 1 - fDir works only while DIR_RIGHT and DIR_LEFT are 0 and 1.
                fDir = 1 - fDir
                vPushTurn = 1
            End If
        Else
            vPushTurn = 0
        End If

        ' Counting down before the check lets a held shot button fire on the first frame and then
        ' every SHOT_RAPID frames: after a shot, vRapid reaches 0 again on the SHOT_RAPID-th later
        ' frame.
        If vRapid > 0 Then vRapid = vRapid - 1
        If (pPad And oConfig.ShotButton) AndAlso vRapid = 0 Then   'SHOT_RAPIDフレームごとにショット
            DX.GetGraphSize(hShot, vShotW, vShotH)
            If fDir = DIR_RIGHT Then
                ' The shot starts just past the nose, centred on the fighter's height; facing
                ' left, it is placed one shot width to the left of X.
                ShotMake(X + Width, Y + (Height - vShotH) / 2, fDir)
            Else
                ShotMake(X - vShotW, Y + (Height - vShotH) / 2, fDir)
            End If
            DX.PlaySoundMem(hSShot, DX.DX_PLAYTYPE_BACK)
            vRapid = SHOT_RAPID
        End If

        If fInvinsible > 0 Then fInvinsible = fInvinsible - 1

    End Sub

    Public Sub DrawEx()

        If fDir = DIR_RIGHT Then
            DX.DrawGraph(X, Y, Handle, 1)
        Else
            DX.DrawTurnGraph(X, Y, Handle, 1)
        End If

    End Sub

    '被弾
    Public Sub Damage(ByVal pDmg As Integer)

        ' Invincibility is not checked here. HP stops at 0, and a hit that empties it sets no
        ' invincible time.
        fHP = fHP - pDmg
        If fHP > 0 Then
            fInvinsible = 60                                        '無敵時間
        Else
            fHP = 0
        End If

    End Sub

    'シールド+1
    Public Sub PowerUp()
        ' There is no upper limit on HP.
        fHP = fHP + 1
    End Sub

    'シールド
    Public ReadOnly Property HP As Integer
        Get
            Return fHP
        End Get
    End Property

    '無敵中(1)
    Public ReadOnly Property IsInvinsible As Integer
        Get
            If fInvinsible > 0 Then
                Return DTRUE
            End If
            Return DFALSE
        End Get
    End Property

End Class
