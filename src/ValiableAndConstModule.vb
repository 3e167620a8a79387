''' <summary>
''' Holds the program-wide state that every module shares: window settings, the current scene code,
''' handles for each picture and sound, the object pools, play counters, configuration and
''' constants. ImageLoad fills the asset handles once, and PlayInit resets the pools and counters at
''' the start of each run. Flags use the Integer pair DTRUE/DFALSE, and scenes are chosen by
''' matching Func against the FUNC_ codes.
''' </summary>
Module ValiableAndConstModule

    Public WindowMode As Integer                'ウィンドウモード
    Public sTitle As String                     'ゲームタイトル

    ''' <summary>
    ''' Holds one of the FUNC_ codes. Main dispatches on it every frame, and handlers change it to
    ''' switch scenes.
    ''' </summary>
    Public Func As Integer                      ' ゲームの状態

    ''' <summary>
    ''' VB array bounds are upper indexes, so hBack(2) has three entries, one per rank.
    ''' </summary>
    Public hBack(2) As Integer                  ' フィールドハンドル
    Public hFighter As Integer                  '自機
    Public hShot As Integer                     '自弾
    Public hEnemy(6) As Integer                 '敵
    Public hBallet(1) As Integer                '敵弾
    ''' <summary>
    ''' Seven and nine entries, matching the tile counts passed to LoadDivGraph.
    ''' </summary>
    Public hVanishSm(6) As Integer              '自機破壊エフェクト(小)
    Public hVanishBg(8) As Integer              '自機破壊エフェクト(大)
    Public hItem(1) As Integer                  'アイテム

    Public hTitle As Integer                    'タイトル
    Public hClear As Integer                    'クリア
    Public hGameOver As Integer                 'ゲームオーバー
    ''' <summary>
    ''' First index is the rank (0 to 2). Second index is 1 for the highlighted picture and 0 for
    ''' the plain one.
    ''' </summary>
    Public hSelect(2, 1) As Integer             '選択

    Public hSTitle As Integer                   'BGM(タイトル)
    Public hSSelect As Integer                  'BGM(選択)
    Public hSBGM As Integer                     'BGM(本編)
    Public hSClear As Integer                   'ファンファーレ(クリア)
    Public hSGameOver As Integer                'ファンファーレ(ゲームオーバー)

    Public hSShot As Integer                    'SE(バルカンショット)
    Public hSDamage As Integer                  'SE(自機被弾)
    Public hSBreak As Integer                   'SE(自機・雑魚・中ボス爆破)
    Public hSBreakB As Integer                  'SE(ボス爆破)
    Public hSItem As Integer                    'SE(自機アイテム)

    ''' <summary>
    ''' A free slot holds Nothing. Each make routine takes the first free slot it finds.
    ''' </summary>
    Public oShot(SHOTS_MAX) As Shot             '自弾
    Public oBallet(BALLETS_MAX) As Ballet       '敵弾
    Public oEnemy(ENEMIES_MAX) As Enemy         '敵
    Public oFighter As Fighter                  '自機
    Public oVanishS(VANISHS_MAX_S) As VanishS   '破壊エフェクト(小)
    Public oVanishB(VANISHS_MAX_B) As VanishB   '破壊エフェクト(大)
    ''' <summary>
    ''' A single slot for the fighter's own explosion, kept apart from oVanishS. When it finishes,
    ''' VanishDraw starts the game-over fade.
    ''' </summary>
    Public oVanishP As VanishS                  '自機破壊エフェクト
    Public oItem(ITEMS_MAX) As Item             'アイテム

    Public vRank As Integer                     '選択ランク
    Public vPop As Integer                      '出現する次の敵までの間隔
    Public vGameTime As Integer                 '時間
    Public vBossFlag As Integer                 'ボス出現フラグ
    ''' <summary>
    ''' Nonzero while the ending fade runs. GameMain counts it down.
    ''' </summary>
    Public vFade As Integer                     'フェードイン・アウト
    ''' <summary>
    ''' Holds FADE_CLEAR or FADE_GAMEOVER.
    ''' </summary>
    Public vFadeFlag As Integer                 'クリア(0)orゲームオーバー(1)
    Public vScore As Integer                    'スコア
    Public vHiscore As Integer                  'ハイスコア
    Public vRemain As Integer                   'ボス出現までの残り時間
    Public vScoreRate As Integer                'スコア表示演算(倍率)
    Public vEscapeCnt As Integer                'エスケープキー入力カウンタ

    Public Structure Config          'コンフィグ
        Public ShowFPS As Integer
        Public ShotButton As Integer
        Public TurnButton As Integer
    End Structure
    Public oConfig As Config


    '汎用定数(Integer)
    Public Const DTRUE As Integer = 1
    ''' <summary>
    ''' Flags are compared with = DTRUE, so only the value 1 counts as true.
    ''' </summary>
    Public Const DFALSE As Integer = 0

    ''' <summary>
    ''' The play field is the rectangle that starts at (0,80) and is 640 wide and 320 high.
    ''' Sprite.Move keeps sprites inside it or flags them against it.
    ''' </summary>
    Public Const SCREEN_X As Integer = 0            'スクリーン矩形座標(X)
    Public Const SCREEN_Y As Integer = 80           'スクリーン矩形座標(Y)
    Public Const SCREEN_W As Integer = 640          'スクリーン矩形座標(W)
    Public Const SCREEN_H As Integer = 320          'スクリーン矩形座標(H)

    'FUNC
    Public Const FUNC_INIT As Integer = 0           '初期化
    Public Const FUNC_TITLE As Integer = 100        'タイトル
    Public Const FUNC_SELECT As Integer = 120       '選択
    Public Const FUNC_PLAYINIT As Integer = 150     '初期化
    Public Const FUNC_MAIN As Integer = 200         'プレイ
    Public Const FUNC_CLEAR As Integer = 250        'クリア
    Public Const FUNC_GAMEOVER As Integer = 300     'ゲームオーバー
    Public Const FUNC_QUIT As Integer = 400         '終了

    '方向
    Public Const DIR_RIGHT As Integer = 0           '右
    Public Const DIR_LEFT As Integer = 1            '左

    Public Const SPEED_PLAYER As Integer = 4
    Public Const SPEED_SHOT As Integer = 5
    '動作定数
    Public Const SPEED_ENEMY As Integer = 3
    Public Const SPEED_BALLET As Integer = 4
    '個数定数
    Public Const SHOTS_MAX As Integer = 100
    Public Const ENEMIES_MAX As Integer = 100
    Public Const BALLETS_MAX As Integer = 1000
    Public Const VANISHS_MAX_S As Integer = 100
    Public Const VANISHS_MAX_B As Integer = 100
    Public Const ITEMS_MAX As Integer = 50
    '時間定数
    Public Const SHOT_RAPID As Integer = 10
    '弾タイプ
    Public Const BALLET_NORM As Integer = 0         '事前定義弾
    Public Const BALLET_REFLECT As Integer = 1      '反射弾
    '狙い種類
    Public Const AIM_AIMING As Integer = 0          '自機狙い
    Public Const AIM_ANGLE As Integer = 1           '角度
    Public Const AIM_RADIAN As Integer = 2          'ラジアン
    '演出
    Public Const ITEMS_POW As Integer = 0           '要素定数 アイテムの種類 [POWER]
    Public Const ITEMS_POP As Integer = 1           '要素定数 アイテムの種類 [POPCORN]

    '動作パターン
    Public Const FIRE_3WAY As Integer = 0
    Public Const FIRE_5WAY As Integer = 1
    '破壊時サイズ
    Public Const SIZE_SMALL As Integer = 0
    Public Const SIZE_LARGE As Integer = 1
    'フェードモード
    Public Const FADE_CLEAR As Integer = 0          'クリア
    ''' <summary>
    ''' These match the clear(0)/game over(1) meaning of vFadeFlag.
    ''' </summary>
    Public Const FADE_GAMEOVER As Integer = 1       'ゲームオーバー

    '選択定数
    Public Const SELECT_EASY As Integer = 0         '選択定数
    ''' <summary>
    ''' Same values as vRank and the first index of hSelect.
    ''' </summary>
    Public Const SELECT_NORMAL As Integer = 1       '選択定数
    Public Const SELECT_HARD As Integer = 2         '選択定数

    Public Structure Locate          'ロケートタイプ
        Public X1 As Double
        Public Y1 As Double
        Public X2 As Double
        Public Y2 As Double
    End Structure

End Module
