<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Drives the game's modules as Main joins them, over the DX stand-in of stubs/. A held key is
''' put in DX.HeldKeys.
''' </summary>
Public Class GameTests

    ''' <summary>
    ''' Shared because xUnit makes a new GameTests for each test; the window and assets are opened
    ''' only by the first.
    ''' </summary>
    Private Shared vStarted As Boolean

    Public Sub New()
        ' One window for all tests, opened and loaded as Main does.
        If Not vStarted Then
            DxInit()
            ImageLoad()
            GameInit()
            vStarted = True
        End If
        ' PAD_INPUT_1 * 2 is the next pad bit, which the stub's key table gives to X, so Z shoots
        ' and X turns in every test unless it sets otherwise.
        DX.HeldKeys.Clear()
        oConfig = New Config With {.ShotButton = DX.PAD_INPUT_1, .TurnButton = DX.PAD_INPUT_1 * 2}   'Z, X
    End Sub

    Private Sub Hold(ParamArray pKeys() As Keys)
        ' Hold replaces every held key, and Hold() with no keys releases them all.
        DX.HeldKeys.Clear()
        DX.HeldKeys.UnionWith(pKeys)
    End Sub

    Private Sub StartStage()
        vRank = SELECT_EASY
        PlayInit()
        Func = FUNC_MAIN
    End Sub

    ' Plays frames until the stage ends, as Main's loop does.
    Private Sub PlayOut()
        ' 400 frames is only a cap; the loop stops as soon as GameMain leaves FUNC_MAIN.
        For vCnt = 1 To 400
            If Func <> FUNC_MAIN Then Exit For
            GameMain()
        Next
    End Sub

    <Fact>
    Public Sub StartLoadsEveryImageAndSoundThenSpaceGoesToSelect()
        Dim vHandles As New List(Of Integer) From {hFighter, hShot, hTitle, hClear, hGameOver, hSTitle, hSSelect,
            hSBGM, hSClear, hSGameOver, hSShot, hSItem, hSDamage, hSBreak, hSBreakB}
        vHandles.AddRange(hBack.Concat(hEnemy).Concat(hBallet).Concat(hVanishSm).Concat(hVanishBg).Concat(hItem))
        vHandles.AddRange(hSelect.Cast(Of Integer))
        ' LoadGraph and LoadSoundMem give -1 for a missing file, so this checks that each asset
        ' was found.
        Assert.DoesNotContain(-1, vHandles)

        Func = FUNC_TITLE
        Hold(Keys.Space)
        Title()
        Assert.Equal(FUNC_SELECT, Func)
    End Sub

    <Fact>
    Public Sub ConfigOkStoresSettingsThatIniLoadReadsBackAndCancelLeavesThem()
        ' kari.ini sits beside the test host here: put it back as it was afterwards.
        Dim vBefore As String = If(IniExists() = DTRUE, IO.File.ReadAllText(IniPath()), Nothing)
        Try
            Using oForm As New frmConfig()
                oForm.Show()
                oForm.chkShowFPS.Checked = True
                oForm.cboShot.SelectedIndex = 2                             'C
                oForm.btnOK.PerformClick()
            End Using
            oConfig = New Config()
            IniLoad()
            ' Index 2 gives 64, the pad bit that the stub maps to C; the turn button keeps the 32
            ' (X) set by the constructor.
            Assert.Equal(New Config With {.ShowFPS = 1, .ShotButton = 64, .TurnButton = 32}, oConfig)

            Using oForm As New frmConfig()
                oForm.Show()
                oForm.cboTurn.SelectedIndex = 0
                oForm.btnCancel.PerformClick()
            End Using
            ' Cancel leaves oConfig as it was, although cboTurn was changed.
            Assert.Equal(32, oConfig.TurnButton)

            ' A stored button that matches none leaves its combo empty; OK saves it as it was.
            oConfig.ShotButton = 3
            Using oForm As New frmConfig()
                oForm.Show()
                oForm.btnOK.PerformClick()
            End Using
            oConfig = New Config()
            IniLoad()
            Assert.Equal(3, oConfig.ShotButton)
        Finally
            If vBefore Is Nothing Then IO.File.Delete(IniPath()) Else IO.File.WriteAllText(IniPath(), vBefore)
        End Try
    End Sub

    <Fact>
    Public Sub HeldUpMovesTheSelectOnceWrappingToHardAndButton1StartsIt()
        Func = FUNC_SELECT
        Hold(Keys.Up)
        SelectMain()
        SelectMain()
        SelectMain()
        Hold(Keys.Z)
        SelectMain()
        ' Three frames with Up held moved the choice only once; Z then starts the rank that was
        ' chosen.
        Assert.Equal(SELECT_HARD, vRank)
        Assert.Equal(FUNC_PLAYINIT, Func)
    End Sub

    <Fact>
    Public Sub ShotDestroysAnEnemyForPointsAndABulletCostsOneShieldPoint()
        StartStage()
        EnemyMake(0)
        ' The enemy waits 10 pixels ahead of the nose at the fighter's height, so the first shot
        ' reaches it within two frames.
        oEnemy(0).X = oFighter.X + oFighter.Width + 10
        oEnemy(0).Y = oFighter.Y
        Hold(Keys.Z)
        GameMain()
        GameMain()
        Assert.Null(oEnemy(0))
        Assert.Equal(100, vScore)

        Hold()
        ' A bullet made at the fighter's centre overlaps it at once, so the next frame takes HP
        ' from 3 to 2 and erases the bullet.
        BalletMake(oFighter.X + oFighter.Width / 2, oFighter.Y + oFighter.Height / 2, BALLET_NORM, AIM_ANGLE, 0)
        GameMain()
        Assert.Equal(2, oFighter.HP)
        Assert.Null(oBallet(0))
    End Sub

    <Fact>
    Public Sub HeldTurnButtonTurnsTheFighterOnceAndShotsComeEveryShotRapidFrames()
        StartStage()
        Hold(Keys.X)
        FighterMain()
        FighterMain()
        Hold(Keys.Z)
        ' SHOT_RAPID + 1 frames with Z held give one shot on the first frame and one on the last,
        ' and no third. The two frames with X held turned the fighter only once.
        For vCnt = 0 To SHOT_RAPID
            FighterMain()
        Next
        Assert.Equal(DIR_LEFT, oShot(0).Dir)
        Assert.NotNull(oShot(1))
        Assert.Null(oShot(2))
    End Sub

    <Fact>
    Public Sub PowerRaisesTheShieldAndPopcornLowersPopNotUnder10()
        StartStage()
        ' The item is placed overlapping the fighter, so picking it up raises HP from 3 to 4.
        oItem(0) = New Item(oFighter.X + 10, oFighter.Y + 5)
        GameMain()
        Assert.Equal(4, oFighter.HP)
        Assert.Null(oItem(0))

        vPop = 40
        GetItem(ITEMS_POP)
        ' Each pickup lowers vPop by 5 (40 to 35), but never below 10 (12 gives 10).
        Assert.Equal(35, vPop)
        vPop = 12
        GetItem(ITEMS_POP)
        Assert.Equal(10, vPop)
    End Sub

    <Fact>
    Public Sub BossComesAtTimeZeroAndStopsTheTimer()
        vRank = SELECT_HARD
        PlayInit()
        vRemain = 0
        vGameTime = 59
        GameMain()
        ' EnemyMake(4 + vRank) gives kind 6 on hard.
        Assert.Equal(6, oEnemy(0).Kind)
        Assert.Equal(0, vRemain)
    End Sub

    <Fact>
    Public Sub ReflectingBulletBouncesOffTheTopWhereANormalOneLeaves()
        BalletClear()
        ' Both start 5 pixels under the field's top, heading straight up; the reflecting one turns
        ' back, and the normal one leaves the field and is erased.
        BalletMake(320, SCREEN_Y + 5, BALLET_REFLECT, AIM_ANGLE, -90)
        BalletMake(320, SCREEN_Y + 5, BALLET_NORM, AIM_ANGLE, -90)
        BalletMain()
        BalletMain()
        Assert.NotNull(oBallet(0))
        Assert.Null(oBallet(1))
    End Sub

    <Fact>
    Public Sub BossDestroyedLeadsThroughItsBlastAndTheFadeToClearWithTheShieldBonus()
        StartStage()
        EnemyMake(4)
        EnemyDamage(0, 100)
        For vCnt = 1 To 26                                  'nine pictures of 3 frames
            GameMain()
        Next
        ' 26 frames is one short of the blast's 27, so the fade has not yet begun.
        Assert.Equal(0, vFade)
        PlayOut()
        Assert.Equal(FUNC_CLEAR, Func)
        ' The boss's 100 shield points at 100 each, plus 1000 for each of the 3 HP left.
        Assert.Equal(100 * 100 + 3 * 1000, vScore)

        ' The fighter destroyed during the boss's blast: the clear still wins, with no bonus.
        StartStage()
        EnemyMake(4)
        EnemyDamage(0, 100)
        ' The fighter is destroyed after the boss's blast has begun.
        FighterDamage(99)
        PlayOut()
        Assert.Equal(FUNC_CLEAR, Func)
        Assert.Equal(100 * 100, vScore)
    End Sub

    <Fact>
    Public Sub FighterDestroyedLeadsToGameOverAndButton1BackToTitle()
        StartStage()
        FighterDamage(99)
        Assert.Null(oFighter)
        PlayOut()
        Assert.Equal(FUNC_GAMEOVER, Func)
        Hold(Keys.Z)
        GameOver()
        Assert.Equal(FUNC_TITLE, Func)
    End Sub

    <Fact>
    Public Sub NewGameStartsAtScoreZeroWhileHiScoreKeepsTheBest()
        StartStage()
        ScoreGain(5000)
        StartStage()
        Assert.Equal(0, vScore)
        ' vHiscore was raised by the first game's 5000 and is not reset by PlayInit.
        Assert.True(vHiscore >= 5000)
    End Sub

    <Fact>
    Public Sub EscQuits()
        Assert.Equal(DFALSE, CheckQuit())
        Hold(Keys.Escape)
        Assert.Equal(DTRUE, CheckQuit())
    End Sub

    <Fact>
    Public Sub IsHitNeedsAnOverlapNotTouchingEdges()
        Dim oA As New Shot(100, 100)
        Dim oB As New Shot(100 + oA.Width, 100)
        ' Boxes that only touch at an edge don't hit; one pixel of overlap does, and the same
        ' holds on the vertical axis.
        Assert.Equal(0, IsHit(oA, oB))
        oB.X = oB.X - 1
        Assert.Equal(1, IsHit(oA, oB))
        oB.Y = 100 + oA.Height
        Assert.Equal(0, IsHit(oA, oB))
    End Sub

    <Fact>
    Public Sub FullShotPoolDropsNewShots()
        ShotClear()
        ' SHOTS_MAX + 1 calls fill every slot, and the last shot finds no slot and is dropped.
        For vCnt = 1 To SHOTS_MAX + 1
            ShotMake(0, 100)
        Next
        Assert.Equal(-1, ShotID())
        Assert.Null(oShot(SHOTS_MAX))
    End Sub

    <Fact>
    Public Sub MoveClampsARevisedSpriteAndMarksOthersOutForGood()
        Dim oShip As New Fighter()
        oShip.Move(-1000, -1000)
        ' The field's top left is (0, 80) and its bottom right is (640, 400); a revised sprite is
        ' clamped inside and is never marked Out.
        Assert.Equal({0.0, 80.0}, {CDbl(oShip.X), CDbl(oShip.Y)})
        oShip.Move(1000, 1000)
        Assert.Equal({640 - oShip.Width, 400 - oShip.Height}, {CDbl(oShip.X), CDbl(oShip.Y)})
        Assert.Equal(0, oShip.Out)

        Dim oLeaving As New Shot(0, 100)
        ' Once leaving the field has set Out, moving back in does not clear it.
        oLeaving.Move(-1, 0)
        oLeaving.Move(10, 0)
        Assert.Equal(1, oLeaving.Out)
    End Sub

End Class
