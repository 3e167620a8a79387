''' <summary>
''' Keeps the player's bullets in the fixed oShot pool. ShotMake fills the first free slot, and
''' ShotMain moves and then draws each live shot every frame. Shots that leave the field are set to
''' Nothing so their slot can be reused.
''' </summary>
Module ShotModule

    '自弾生成
    Sub ShotMake(ByVal pX As Integer, ByVal pY As Integer, Optional ByVal pDir As Integer = 0)
        Dim vId As Integer

        vId = ShotID()
        ' When every slot is busy, ShotID returns -1 and the shot is dropped.
        If vId <> -1 Then
            oShot(vId) = New Shot(pX, pY, pDir)
        End If
    End Sub

    'メイン処理
    Sub ShotMain()

        ShotMove()                      '移動
        ShotDraw()                      '描画

    End Sub

    '移動
    Sub ShotMove()

        Dim vCnt As Integer

        For vCnt = 0 To (SHOTS_MAX - 1)
            If oShot(vCnt) IsNot Nothing Then
                oShot(vCnt).MoveEx()
                ' Removed before drawing, so a shot that has left the field is never drawn.
                If oShot(vCnt).Out = DTRUE Then
                    ShotErase(vCnt)
                End If
            End If
        Next

    End Sub

    '描画
    Sub ShotDraw()

        Dim vCnt As Integer

        For vCnt = 0 To (SHOTS_MAX - 1)
            If oShot(vCnt) IsNot Nothing Then
                oShot(vCnt).DrawEx()
            End If
        Next

    End Sub

    '全弾消去
    Sub ShotClear()

        Dim vCnt As Integer

        For vCnt = 0 To (SHOTS_MAX - 1)
            ShotErase(vCnt)
        Next

    End Sub

    '弾消去
    Sub ShotErase(ByVal pId As Integer)

        oShot(pId) = Nothing

    End Sub

    ''' <summary>
    ''' Scans from slot 0 for the first slot that is Nothing and returns -1 if none is free.
    ''' </summary>
    Function ShotID() As Integer

        Dim vCnt As Integer

        Dim vRet As Integer
        vRet = -1

        For vCnt = 0 To (SHOTS_MAX - 1)
            If oShot(vCnt) Is Nothing Then
                vRet = vCnt
                Exit For
            End If
        Next

        ShotID = vRet

    End Function

End Module
