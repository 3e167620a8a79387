' Runs the rank selection screen. Each frame it draws three rank buttons over a field background,
' then reads the pad to move the cursor or start play. Up and down wrap around the three choices.
' Each button acts once per press through a latch that clears only when the button is released.
' Starting play copies the cursor into vRank, switches the music and hands control to PlayInit
' through Func.
Imports DxLibDLL

Module SelectModule

    ''' <summary>
    ''' Cursor from 0 to 2. It is not reset between visits, so the screen opens on the last chosen
    ''' rank.
    ''' </summary>
    Dim vSelect As Integer
    ''' <summary>
    ''' Stays 1 while up is held after acting, so holding the button moves the cursor only once.
    ''' </summary>
    Dim vPushUp As Integer                                          'ボタン連打しない用
    Dim vPushDown As Integer
    Dim vPush1 As Integer

    'メイン処理
    Sub SelectMain()
        SelectDraw()
        SelectInput()
    End Sub
    'ボタン表示
    Sub SelectDraw()
        ' The first rank's field picture, drawn at the field origin (0,80), serves as the
        ' backdrop.
        DX.DrawGraph(0, 80, hBack(0), 0)

        ' Each row shows its highlighted picture only while the cursor is on it. The rows are 100
        ' px apart.
        If vSelect = 0 Then
            DX.DrawGraph(255, 110, hSelect(0, 1), 1)
        Else
            DX.DrawGraph(255, 110, hSelect(0, 0), 1)
        End If
        If vSelect = 1 Then
            DX.DrawGraph(255, 210, hSelect(1, 1), 1)
        Else
            DX.DrawGraph(255, 210, hSelect(1, 0), 1)
        End If
        If vSelect = 2 Then
            DX.DrawGraph(255, 310, hSelect(2, 1), 1)
        Else
            DX.DrawGraph(255, 310, hSelect(2, 0), 1)
        End If
    End Sub
    '各種入力　
    Sub SelectInput()
        Dim oPad As Integer

        oPad = DX.GetJoypadInputState(DX.DX_INPUT_KEY_PAD1)	     'パッド状態

        If oPad And DX.PAD_INPUT_UP Then
            ' From 0, pressing up wraps to 2.
            If vPushUp = 0 Then                                          '上ボタン連打防止
                vSelect = vSelect - 1
                If vSelect < 0 Then                                      '一番上
                    vSelect = 2                                          '一番下
                End If
                vPushUp = 1
            End If
        Else
            vPushUp = 0                                                  '上ボタン連打防止解除
        End If

        If oPad And DX.PAD_INPUT_DOWN Then
            If vPushDown = 0 Then                                        '下ボタン連打防止
                vSelect = vSelect + 1
                If vSelect > 2 Then                                      '一番下
                    vSelect = 0                                          '一番上
                End If
                vPushDown = 1
            End If
        Else
            vPushDown = 0                                                '下ボタン連打防止解除
        End If

        If oPad And DX.PAD_INPUT_1 Then                      'ボタン押下でゲームスタート
            If vPush1 = 0 Then
                DX.StopSoundMem(hSSelect)                    '選択BGM停止
                DX.PlaySoundMem(hSBGM, DX.DX_PLAYTYPE_LOOP)  '本編 BGM
                ' vRank indexes vPops in PlayInit and hBack in GameMain, so it has to stay between
                ' 0 and 2.
                vRank = vSelect
                Func = FUNC_PLAYINIT                         '本編へ移動
                vPush1 = 1
            End If
        Else
            vPush1 = 0
        End If
    End Sub

End Module
