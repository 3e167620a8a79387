Imports DxLibDLL

Module EnemyModule

    '敵生成
    Sub EnemyMake(ByVal pKind As Integer)
        Dim vId As Integer

        ' -1 means every slot is taken, and the enemy is then dropped.
        vId = EnemyID()
        If vId <> -1 Then
            oEnemy(vId) = New Enemy(pKind)
        End If
    End Sub

    'メイン処理
    Sub EnemyMain()

        ' A zako every vPop frames, but not at frame 0.
        If vGameTime > 0 And vGameTime Mod vPop = 0 Then
            EnemyMake(DX.GetRand(2))                    '雑魚
        End If
        If vGameTime = 3600 Then
            EnemyMake(3)                                '中ボス(1分)
        End If
        If vRemain <= 0 And vBossFlag = DFALSE Then
            EnemyMake(4 + vRank)                        'ボス(ランク別)
            vBossFlag = DTRUE
        End If

        EnemyMove()                                     '移動
        EnemyDraw()                                     '描画

    End Sub

    '移動
    Sub EnemyMove()

        Dim vCnt As Integer

        For vCnt = 0 To (ENEMIES_MAX - 1)
            If oEnemy(vCnt) IsNot Nothing Then
                oEnemy(vCnt).MoveEx()
                If oEnemy(vCnt).Out = DTRUE Then
                    EnemyErase(vCnt)
                End If
            End If
        Next

    End Sub

    '描画
    Sub EnemyDraw()

        Dim vCnt As Integer

        For vCnt = 0 To (ENEMIES_MAX - 1)
            If oEnemy(vCnt) IsNot Nothing Then
                oEnemy(vCnt).DrawEx()
            End If
        Next

    End Sub

    '被弾
    Sub EnemyDamage(ByVal pId As Integer, ByVal pDmg As Integer)

        Dim oTarget As Enemy = oEnemy(pId)

        oTarget.Shield = oTarget.Shield - pDmg
        If oTarget.Shield > 0 Then Exit Sub

        ScoreGain(oTarget.Score * vScoreRate)                           '撃破スコア
        ' Only the boss has the large blast, whose end starts the clear fade.
        If oTarget.Kind >= 4 Then
            DX.PlaySoundMem(hSBreakB, DX.DX_PLAYTYPE_BACK)
            VanishMake(SIZE_LARGE, oTarget.X, oTarget.Y, oTarget.Width, oTarget.Height)
        Else
            DX.PlaySoundMem(hSBreak, DX.DX_PLAYTYPE_BACK)
            VanishMake(SIZE_SMALL, oTarget.X, oTarget.Y, oTarget.Width, oTarget.Height)
        End If
        EnemyErase(pId)

    End Sub

    '全敵消去
    Sub EnemyClear()

        Dim vCnt As Integer

        For vCnt = 0 To (ENEMIES_MAX - 1)
            EnemyErase(vCnt)
        Next

    End Sub

    '敵消去
    Sub EnemyErase(ByVal pId As Integer)

        oEnemy(pId) = Nothing

    End Sub

    ''' <summary>
    ''' Returns the first empty slot from 0, or -1 if all ENEMIES_MAX slots are in use.
    ''' </summary>
    Function EnemyID() As Integer

        Dim vCnt As Integer

        Dim vRet As Integer
        vRet = -1

        For vCnt = 0 To (ENEMIES_MAX - 1)
            If oEnemy(vCnt) Is Nothing Then
                vRet = vCnt
                Exit For
            End If
        Next

        EnemyID = vRet

    End Function

End Module
