''' <summary>
''' Manages explosion effects in two fixed pools, small and large, plus the fighter's own explosion
''' slot oVanishP. VanishMake centers a new effect on a rectangle, and VanishDraw plays every live
''' effect each frame and removes the finished ones. Finished effects also end the stage: the
''' fighter's explosion starts the game-over fade and a large explosion starts the clear fade. Both
''' work through vFade and vFadeFlag, which GameMain reads.
''' </summary>
Module VanishModule

    '破壊エフェクト生成
    Sub VanishMake(ByVal pSize As Integer, ByVal pX As Integer, ByVal pY As Integer, ByVal pW As Integer, ByVal pH As Integer)

        Dim vId As Integer
        Dim vCenterX As Integer
        Dim vCenterY As Integer

        ' Example: x 100 and width 32 give a center of 116. VanishS then subtracts 16 and draws at
        ' 100.
        vCenterX = pX + pW / 2
        vCenterY = pY + pH / 2

        ' Any size other than SIZE_SMALL makes a large effect.
        If pSize = SIZE_SMALL Then

            vId = VanishId(SIZE_SMALL)
            ' A full pool returns -1 and no effect is made.
            If vId <> -1 Then
                oVanishS(vId) = New VanishS(vCenterX, vCenterY)
            End If

        Else     'Large

            vId = VanishId(SIZE_LARGE)
            If vId <> -1 Then
                oVanishB(vId) = New VanishB(vCenterX, vCenterY)
            End If

        End If

    End Sub

    '描画
    Sub VanishDraw()

        Dim vCnt As Integer


        For vCnt = 0 To (VANISHS_MAX_S - 1)
            If oVanishS(vCnt) IsNot Nothing Then
                oVanishS(vCnt).DrawEx()
                If oVanishS(vCnt).BeErase = DTRUE Then
                    VanishErase(SIZE_SMALL, vCnt)
                End If
            End If
        Next

        ' Handled between the two pool loops. The large effects are checked after it, so if one
        ' finishes in the same frame, vFadeFlag ends as FADE_CLEAR.
        If oVanishP IsNot Nothing Then
            oVanishP.DrawEx()
            If oVanishP.BeErase = DTRUE Then
                oVanishP = Nothing
                vFade = 255                                 'ゲームオーバー(フェードイン)
                vFadeFlag = FADE_GAMEOVER                   '         〃
            End If
        End If
        For vCnt = 0 To (VANISHS_MAX_B - 1)
            If oVanishB(vCnt) IsNot Nothing Then
                oVanishB(vCnt).DrawEx()
                If oVanishB(vCnt).BeErase = DTRUE Then
                    VanishErase(SIZE_LARGE, vCnt)
                    ' Each finished large effect restarts the fade at 255.
                    vFade = 255                                 'クリア(フェードイン)
                    vFadeFlag = FADE_CLEAR
                End If
            End If
        Next

    End Sub

    '消去機解除
    Sub VanishClear(ByVal pSize As Integer)

        Dim vCnt As Integer

        ' oVanishP lies outside both pools and is not cleared here.
        If pSize = SIZE_SMALL Then
            For vCnt = 0 To (VANISHS_MAX_S - 1)
                VanishErase(SIZE_SMALL, vCnt)
            Next
        Else
            For vCnt = 0 To (VANISHS_MAX_B - 1)
                VanishErase(SIZE_LARGE, vCnt)
            Next
        End If

    End Sub

    '消去
    Sub VanishErase(ByVal pSize As Integer, ByVal pId As Integer)

        If pSize = SIZE_SMALL Then
            oVanishS(pId) = Nothing
        Else
            oVanishB(pId) = Nothing
        End If

    End Sub

    '空き番号
    Function VanishId(ByVal pSize As Integer)

        Dim vCnt As Integer

        Dim vRet As Integer
        vRet = -1

        Select Case pSize
            Case SIZE_SMALL
                For vCnt = 0 To (VANISHS_MAX_S - 1)
                    If oVanishS(vCnt) Is Nothing Then
                        vRet = vCnt
                        Exit For
                    End If
                Next
            Case SIZE_LARGE
                For vCnt = 0 To (VANISHS_MAX_B - 1)
                    If oVanishB(vCnt) Is Nothing Then
                        vRet = vCnt
                        Exit For
                    End If
                Next
        End Select

        VanishId = vRet

    End Function

End Module
