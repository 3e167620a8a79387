' Runs the game as a frame loop around a state machine. Each pass updates the frame counter,
' clears the back buffer, draws the score panel, runs the handler for the current Func value,
' flips the screen and then paces the loop through FPSCtrl. Handlers change scenes only by
' assigning Func, so a new scene starts on the next pass; FUNC_INIT and FUNC_PLAYINIT each run for
' one pass and then hand over to the title and play states. Play ends through vFade: VanishDraw
' sets it when an explosion finishes, and GameMain counts it down and then picks clear or game
' over. The HP, bonus and scene counter that the result screens show live in module fields that
' GameMain fills.
Imports DxLibDLL

Module MainModule

    ''' <summary>
    ''' Frames left before a result screen returns to the title. GameMain sets it to 180 for clear
    ''' or 1020 for game over, and Clear or GameOver lowers it by one each frame.
    ''' </summary>
    Private vSceneCnt As Integer                       'シーンカウンタ
    Private vCalcScore As Integer                      'スコア演算中

    ''' <summary>
    ''' Fighter HP taken at the moment of clearing and shown on the clear screen. It keeps that
    ''' value until the next clear.
    ''' </summary>
    Private vHP As Integer
    ''' <summary>
    ''' HP times 1000. GameMain has already added it to the score, so Clear only displays it.
    ''' </summary>
    Private vHPBonus As Integer

    Private oFPS As FPSControl.FPSCtrl                  'FPSカウンタ

    Sub Main()

        ' Created before anything else so that Update and Wait work from the first pass of the
        ' loop.
        oFPS = New FPSControl.FPSCtrl(60, 60)           'FPSカウンタ

        ' The WinForms form is hidden because all drawing goes to the DX Library window.
        Form1.Hide()                                    'ウィンドウ非表示

        ' Settings load before DxInit, so whatever IniLoad sets is in place before the window is
        ' created.
        If IniExists() = DTRUE Then                     '設定読み込み
            IniLoad()
        End If

        DxInit()                                        'DXライブラリ初期化

        Func = FUNC_INIT                                '初期化へ移動

        While (True)

            oFPS.Update()                               'FPSカウンタ更新

            DX.ClearDrawScreen()                        '画面初期化

            ' Drawn before the scene handler on every frame, so the score panel shows on every
            ' screen.
            DrawScoreInfo()                             'スコア情報表示

            ' Only one handler runs per frame. A Func change made inside a handler takes effect on
            ' the next pass.
            Select Case Func

                Case FUNC_QUIT          '終了
                    Exit While

                Case FUNC_INIT          'イニシャライズ
                    ImageLoad()         '画像読み込み
                    GameInit()          'イニシャライズ
                    ' Assets load once per run. Going back to the title later jumps straight to
                    ' FUNC_TITLE and does not reload them.
                    Func = FUNC_TITLE

                Case FUNC_TITLE         'タイトル画面
                    Title()

                Case FUNC_SELECT        'ランク選択
                    SelectMain()

                Case FUNC_PLAYINIT      'プレイ画面イニシャライズ
                    PlayInit()
                    ' PlayInit runs for a single frame, and the next pass enters GameMain.
                    Func = FUNC_MAIN

                Case FUNC_MAIN          'プレイ画面
                    GameMain()

                Case FUNC_CLEAR         'クリア
                    Clear()

                Case FUNC_GAMEOVER      'ゲームオーバー
                    GameOver()

            End Select

            DX.ScreenFlip()                             '画面切り換え


            ' ESC or closing the window leaves the loop at once, whatever scene is active. VB Or
            ' evaluates both sides, so CheckQuit, and with it ProcessMessage, runs on every frame.
            If CheckQuit() = DTRUE Or Func = FUNC_QUIT Then  'Xボタンorエスケープキーが押されたらマルっと終了
                Exit While
            End If

            If oConfig.ShowFPS = DTRUE Then              'フレームレート表示設定
                ' The title bar is refreshed every frame. With the #0.0 format a rate of 59.94
                ' shows as 59.9.
                DX.SetWindowText("KARI(FPS:" & Format(oFPS.FPS, "#0.0") & ")")
            Else
                DX.SetWindowText("KARI")
            End If

            oFPS.Wait()                                  'FPSカウンタ呼び出し

        End While

        ' Reached only by leaving the loop. DX Library is shut down before End stops the process.
        DX.DxLib_End()

        End

    End Sub

    'DXライブラリの初期化
    Sub DxInit()
        DX.SetWindowText(sTitle)
        ' ChangeWindowMode has to come before DxLib_Init to set the starting window mode.
        ' SetDrawScreen after it sends all drawing to the back buffer, which ScreenFlip in Main
        ' then shows.
        DX.ChangeWindowMode(WindowMode)
        DX.DxLib_Init()
        DX.SetDrawScreen(DX.DX_SCREEN_BACK)
    End Sub

    Sub ImageLoad()

        hBack(0) = DX.LoadGraph("m\back_1.bmp")              'フィールド画像
        hBack(1) = DX.LoadGraph("m\back_2.bmp")
        hBack(2) = DX.LoadGraph("m\back_3.bmp")
        hFighter = DX.LoadGraph("m\fighter.bmp")             '自機
        hShot = DX.LoadGraph("m\shot.bmp")                   '自弾
        hEnemy(0) = DX.LoadGraph("m\zako1.bmp")              '雑魚1
        hEnemy(1) = DX.LoadGraph("m\zako2.bmp")              '雑魚2
        hEnemy(2) = DX.LoadGraph("m\zako3.bmp")              '雑魚3
        hEnemy(3) = DX.LoadGraph("m\midboss.bmp")            '中ボス
        hEnemy(4) = DX.LoadGraph("m\boss1.bmp")              'ボス
        hEnemy(5) = DX.LoadGraph("m\boss2.bmp")              'ボス
        hEnemy(6) = DX.LoadGraph("m\boss3.bmp")              'ボス
        hBallet(0) = DX.LoadGraph("m\bal1.bmp")              '弾1(真円)
        hBallet(1) = DX.LoadGraph("m\bal2.bmp")              '弾2(動画)
        ' Cuts the sheet into 7 tiles of 32×32 from a 3×3 grid and fills hVanishSm(0..6) row by
        ' row. VanishS plays them in that order.
        DX.LoadDivGraph("m\exp1.bmp", 7, 3, 3, 32, 32, hVanishSm)            '自機破壊エフェクト1(小)
        ' Cuts 9 tiles of 96×96 into hVanishBg(0..8). VanishB plays them in its own order.
        DX.LoadDivGraph("m\exp2.bmp", 9, 3, 3, 96, 96, hVanishBg)            '自機破壊エフェクト2(大)
        hItem(0) = DX.LoadGraph("m\Item1.bmp")               'アイテム1
        hItem(1) = DX.LoadGraph("m\Item2.bmp")               'アイテム2
        hTitle = DX.LoadGraph("m\title.bmp")                 'タイトル
        hClear = DX.LoadGraph("m\clear.bmp")                 'クリア
        hGameOver = DX.LoadGraph("m\gameover.bmp")           'ゲームオーバー

        ' Second index 1 holds the highlighted picture and 0 the plain one. SelectDraw picks
        ' between them by the cursor position.
        hSelect(0, 1) = DX.LoadGraph("m\easyB.bmp")          '選択画面easyB
        hSelect(0, 0) = DX.LoadGraph("m\easyD.bmp")          '選択画面easyD
        hSelect(1, 1) = DX.LoadGraph("m\normalB.bmp")        '選択画面normalB
        hSelect(1, 0) = DX.LoadGraph("m\normalD.bmp")        '選択画面normalD
        hSelect(2, 1) = DX.LoadGraph("m\hardB.bmp")          '選択画面hardB
        hSelect(2, 0) = DX.LoadGraph("m\hardD.bmp")          '選択画面hardD

        hSTitle = DX.LoadSoundMem("m\opening.mp3")           'BGM(タイトル)
        hSSelect = DX.LoadSoundMem("m\ready.mp3")            'BGM(選択)
        hSBGM = DX.LoadSoundMem("m\bgm.mp3")                 'BGM(本編)
        hSClear = DX.LoadSoundMem("m\success.mp3")           'ファンファーレ(クリア)
        hSGameOver = DX.LoadSoundMem("m\gameover.mp3")       'ファンファーレ(ゲームオーバー)

        hSShot = DX.LoadSoundMem("m\shot.mp3")               'SE(バルカンショット)
        ' 178 out of 255 is about 70 percent volume.
        DX.ChangeVolumeSoundMem(178, hSShot)                 '70%
        hSItem = DX.LoadSoundMem("m\powerup.wav")            'SE(自機アイテム)
        DX.ChangeVolumeSoundMem(178, hSItem)                 '70%
        hSDamage = DX.LoadSoundMem("m\shock.wav")            'SE(自機被弾)
        DX.ChangeVolumeSoundMem(178, hSDamage)               '70%
        hSBreak = DX.LoadSoundMem("m\bomb_s.wav")            'SE(自機・雑魚・中ボス爆破)
        DX.ChangeVolumeSoundMem(178, hSBreak)                '70%
        hSBreakB = DX.LoadSoundMem("m\explosion2.mp3")       'SE(ボス爆破)
        DX.ChangeVolumeSoundMem(178, hSBreakB)               '70%

    End Sub

    'ゲーム初期化
    Sub GameInit()
        ' Only starts the title music. Every later scene change stops the current track and starts
        ' the next one itself.
        DX.PlaySoundMem(hSTitle, DX.DX_PLAYTYPE_LOOP)     'タイトルBGM
    End Sub

    'タイトル画面
    Sub Title()

        Dim oPad As Integer             'パッドステータス


        ' Restores full brightness, which GameMain lowers during its end fade.
        Fade(255)                       '明るさ設定(通常)

        DX.DrawGraph(SCREEN_X, SCREEN_Y, hTitle, DX.DX_BLENDMODE_NOBLEND)     'タイトル背景


        oPad = DX.GetJoypadInputState(DX.DX_INPUT_KEY_PAD1)	'パッド状態入力(キー・パッド1個目)

        ' Checks whether the button is held, not a new press, so the title leaves on the first
        ' frame the start button is down.
        If (oPad And DX.PAD_INPUT_10) Then                                    'スタートボタン押下でゲームスタート
            DX.StopSoundMem(hSTitle)                             'タイトルBGM停止
            DX.PlaySoundMem(hSSelect, DX.DX_PLAYTYPE_LOOP)       '選択BGM
            Func = FUNC_SELECT                                   '選択画面へ移動
        End If

        If DX.CheckHitKey(DX.KEY_INPUT_RETURN) = DTRUE Then      'Enter押下でコンフィグ
            ' ShowDialog is modal, so the frame loop stops until the config dialog closes.
            frmConfig.ShowDialog()
        End If

    End Sub

    '本編
    Sub PlayInit()

        ' Indexed by the rank chosen in SelectInput: easy 50, normal 40, hard 30.
        Dim vPops() As Integer = {50, 40, 30}           '出現する次の敵までの間隔(難易度別)


        Fade(255)                                       '明るさ設定(通常)

        vPop = vPops(vRank)                             '出現する次の敵までの間隔(難易度別)

        oFighter = New Fighter()                        '自機生成
        vGameTime = 0                                   'タイムカウント初期化
        vBossFlag = 0                                   'ボス出現フラグ
        ' GameMain lowers this once per 60 frames, so 120 is about two minutes of play at 60 FPS.
        vRemain = 120                                   'ボス出現までの残り時間
        vScoreRate = 1                                  'スコア表示演算(倍率)
        vScore = 0                                      'スコア初期化
        vCalcScore = DFALSE                             'スコア表示演算中

        ' Every object pool is emptied so nothing from an earlier run carries over. oVanishP is
        ' not one of these pools.
        ShotClear()                                     '自弾クリア
        ItemClear()                                     'アイテムクリア
        EnemyClear()                                    '敵クリア
        BalletClear()                                   '敵弾クリア
        VanishClear(SIZE_SMALL)                         '自機破壊解除
        VanishClear(SIZE_LARGE)

    End Sub

    Sub GameMain()

        ' vFade is nonzero only after an ending explosion finishes. It starts at 255 and drops by
        ' 1 per frame, so the screen darkens over 255 frames (about 4.25 s at 60 FPS) before the
        ' result scene starts.
        If vFade > 0 Then               'フェードイン・アウト

            Fade(vFade)                 '明るさ設定(フェード)
            vFade = vFade - 1           '明るさ変更(フェード)

            ' Tested after the decrement, so the switch happens on the frame drawn at brightness
            ' 1.
            If vFade <= 0 Then          'クリア・ゲームオーバー

                DX.StopSoundMem(hSBGM)                                      '本編BGM停止

                If vFadeFlag = FADE_CLEAR Then                              'クリア

                    ' A fighter destroyed while the boss's blast runs leaves no shield.
                    vHP = If(oFighter Is Nothing, 0, oFighter.HP)           '自機残りHP
                    ' Example: 3 HP left gives 3000 points. ScoreGain also raises the high score
                    ' once the score passes it.
                    vHPBonus = vHP * 1000                                   'HPボーナス
                    ScoreGain(vHPBonus)                                     'HPボーナスぶんスコアアップ
                    vCalcScore = DTRUE                                      'スコア演算中
                    DX.PlaySoundMem(hSClear, DX.DX_PLAYTYPE_LOOP)           'クリアファンファーレ
                    ' 180 frames is about 3 s at 60 FPS. The game-over value of 1020 below is 17
                    ' s.
                    vSceneCnt = 180                                         'クリア画面表示カウント
                    Func = FUNC_CLEAR                                       'クリアへ移動

                Else

                    DX.PlaySoundMem(hSGameOver, DX.DX_PLAYTYPE_LOOP)        'ゲームオーバーファンファーレ
                    vSceneCnt = 1020                                        'ゲームオーバー画面表示カウント
                    Func = FUNC_GAMEOVER                                    'ゲームオーバーへ移動

                End If

            End If

        End If

        ' Drawn after the fade brightness is set, so the background and everything drawn after it
        ' dim together.
        DX.DrawGraph(SCREEN_X, SCREEN_Y, hBack(vRank), DX.DX_BLENDMODE_NOBLEND)      'フィールド背景

        DrawExtraInfo()                                         'その他情報表示

        ' Order within the frame: objects move and draw first, effects draw next, and hits are
        ' tested last against the positions just drawn.
        FighterMain()                                           '自機メイン処理
        ShotMain()                                              '自弾メイン処理
        EnemyMain()                                             '敵メイン処理
        BalletMain()                                            '敵弾メイン処理
        ItemMain()                                              'アイテムメイン処理
        VanishDraw()                                            '破壊エフェクト描画
        HitCheckMain()                                          '当たり判定

        ' Wraps to 0 after 99998, which keeps the counter in range.
        vGameTime = (vGameTime + 1) Mod 99999                   'タイムカウント
        ' Runs once per 60 frames, and only while vBossFlag is clear.
        If vBossFlag = DFALSE AndAlso vGameTime Mod 60 = 0 Then 'スコアレート更新判定(1秒ごと)
            vRemain = vRemain - 1                               'ボス出現までの時間
        End If

    End Sub

    'クリア
    Sub Clear()

        Dim oPad As Integer                                     'パッドステータス
        Dim ColorWhite As UInteger
        Dim str As String
        Dim nLen As Integer
        Dim nDrawCenterWidth As Integer

        Fade(255)                                               '明るさ設定(通常)

        ColorWhite = DX.GetColor(255, 255, 255)

        DX.DrawGraph(SCREEN_X, SCREEN_Y, hClear, DX.DX_BLENDMODE_NOBLEND)     'クリア背景

        'シールドボーナス
        str = "SHIELD-BONUS=" & Format(vHP, "0") & "× 1000 =" & Format(vHPBonus, "00000")
        ' The pixel width of the text lets it be centered on x = 320, the middle of the 640-pixel
        ' screen. For example, a 200-pixel string starts at x = 220.
        nLen = DX.GetStringLength(str)
        nDrawCenterWidth = DX.GetDrawStringWidth(str, nLen)
        DX.DrawString(320 - nDrawCenterWidth / 2, 200, str, ColorWhite)

        'スコア
        str = "TOTAL-SCORE=" & Format(vScore, "00000000")
        nLen = DX.GetStringLength(str)
        nDrawCenterWidth = DX.GetDrawStringWidth(str, nLen)
        DX.DrawString(320 - nDrawCenterWidth / 2, 240, str, ColorWhite)

        oPad = DX.GetJoypadInputState(DX.DX_INPUT_KEY_PAD1)	'パッド状態入力(キー・パッド1個目)
        ' Counts down from the 180 that GameMain set.
        vSceneCnt = vSceneCnt - 1                                   'タイトル画面表示カウント

        ' Leaves when the count runs out or button 1 is held. And returns a nonzero value when the
        ' bit is set, which converts to True.
        If (vSceneCnt <= 0 Or (oPad And DX.PAD_INPUT_1)) Then       '表示カウントorボタン押下でタイトルへ
            DX.StopSoundMem(hSClear)                                'クリアファンファーレ停止
            DX.PlaySoundMem(hSTitle, DX.DX_PLAYTYPE_LOOP)           'タイトルBGM
            Func = FUNC_TITLE                                       'タイトルへ移動
        End If

    End Sub

    'ゲームオーバー
    Sub GameOver()

        Dim oPad As Integer                                         'パッドステータス


        Fade(255)                                                   '明るさ設定(通常)

        DX.DrawGraph(SCREEN_X, SCREEN_Y, hGameOver, DX.DX_BLENDMODE_NOBLEND)  'ゲームオーバーロゴ

        oPad = DX.GetJoypadInputState(DX.DX_INPUT_KEY_PAD1)	'パッド状態入力(キー・パッド1個目)
        ' Counts down from the 1020 that GameMain set.
        vSceneCnt = vSceneCnt - 1                                   'タイトル画面表示カウント

        If (vSceneCnt <= 0 Or (oPad And DX.PAD_INPUT_1)) Then       '表示カウントorボタン押下でタイトルへ
            DX.StopSoundMem(hSGameOver)                             'ゲームオーバーファンファーレ停止
            DX.PlaySoundMem(hSTitle, DX.DX_PLAYTYPE_LOOP)           'タイトルBGM
            Func = FUNC_TITLE                                       'タイトルへ移動
        End If

    End Sub


    Sub Fade(ByVal pFade As Integer)

        ' The same value on all three channels scales brightness evenly, and 255 is normal. The
        ' setting stays until changed, which is why every scene sets it again.
        DX.SetDrawBright(pFade, pFade, pFade)        '明るさ設定

    End Sub

    Sub ScoreGain(ByVal pPts As Integer)

        vScore = vScore + pPts              'スコア加算

        ' The high score follows the running score as soon as it is passed, not only when a game
        ' ends.
        If vScore > vHiscore Then           'ハイスコア更新
            vHiscore = vScore
        End If

    End Sub

    '終了判定
    Function CheckQuit() As Integer
        ' ProcessMessage returns -1 when the window has been closed or an error occurred. Either
        ' that or ESC ends the game.
        If DX.ProcessMessage() = -1 Or DX.CheckHitKey(DX.KEY_INPUT_ESCAPE) = DTRUE Then
            CheckQuit = DTRUE
        Else
            CheckQuit = DFALSE
        End If
    End Function

End Module
