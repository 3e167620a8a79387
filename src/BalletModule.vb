Module BalletModule

    '敵弾生成
    Sub BalletMake(ByVal pX As Integer, ByVal pY As Integer, ByVal pKind As Integer, ByVal pAim As Integer, Optional ByVal pValue As Double = 0)
        Dim vId As Integer
        Dim vRad As Double

        Select Case pAim
            Case AIM_AIMING                             '自機狙い
                vRad = BalletAim(pX, pY)
            Case AIM_ANGLE                              '角度(度)
                vRad = pValue * Math.PI / 180
            Case Else                                   'ラジアン
                vRad = pValue
        End Select

        ' -1 means every slot is taken, and the bullet is then dropped.
        vId = BalletID()
        If vId <> -1 Then
            oBallet(vId) = New Ballet(pX, pY, pKind, vRad)
        End If
    End Sub

    ''' <summary>
    ''' Fans 3 or 5 bullets 15 degrees apart, the middle one aimed at the fighter.
    ''' </summary>
    Sub BalletFire(ByVal pPattern As Integer, ByVal pX As Integer, ByVal pY As Integer, ByVal pKind As Integer)

        ' Indexed by FIRE_3WAY (0) and FIRE_5WAY (1).
        Dim vWays() As Integer = {3, 5}
        Dim vCnt As Integer
        Dim vRad As Double = BalletAim(pX, pY)

        For vCnt = 0 To vWays(pPattern) - 1
            BalletMake(pX, pY, pKind, AIM_RADIAN, vRad + (vCnt - vWays(pPattern) \ 2) * 15 * Math.PI / 180)
        Next

    End Sub

    ''' <summary>
    ''' The angle from the point to the fighter's centre, or straight left with no fighter.
    ''' </summary>
    Function BalletAim(ByVal pX As Integer, ByVal pY As Integer) As Double

        If oFighter Is Nothing Then
            Return Math.PI
        End If
        Return Math.Atan2(oFighter.Y + oFighter.Height / 2 - pY, oFighter.X + oFighter.Width / 2 - pX)

    End Function

    'メイン処理
    Sub BalletMain()

        BalletMove()                    '移動
        BalletDraw()                    '描画

    End Sub

    '移動
    Sub BalletMove()

        Dim vCnt As Integer

        For vCnt = 0 To (BALLETS_MAX - 1)
            If oBallet(vCnt) IsNot Nothing Then
                oBallet(vCnt).MoveEx()
                If oBallet(vCnt).Out = DTRUE Then
                    BalletErase(vCnt)
                End If
            End If
        Next

    End Sub

    '描画
    Sub BalletDraw()

        Dim vCnt As Integer

        For vCnt = 0 To (BALLETS_MAX - 1)
            If oBallet(vCnt) IsNot Nothing Then
                oBallet(vCnt).DrawEx()
            End If
        Next

    End Sub

    '全弾消去
    Sub BalletClear()

        Dim vCnt As Integer

        For vCnt = 0 To (BALLETS_MAX - 1)
            BalletErase(vCnt)
        Next

    End Sub

    '弾消去
    Sub BalletErase(ByVal pId As Integer)

        oBallet(pId) = Nothing

    End Sub

    ''' <summary>
    ''' Returns the first empty slot from 0, or -1 if all BALLETS_MAX slots are in use.
    ''' </summary>
    Function BalletID() As Integer

        Dim vCnt As Integer

        Dim vRet As Integer
        vRet = -1

        For vCnt = 0 To (BALLETS_MAX - 1)
            If oBallet(vCnt) Is Nothing Then
                vRet = vCnt
                Exit For
            End If
        Next

        BalletID = vRet

    End Function

End Module
