' Runs the fixed oItem pool: ItemMain drops a new item when vGameTime is a positive multiple of
' 1200, then moves and draws every live item. A slot is free when it is Nothing; ItemID returns
' the first free slot or -1, and ItemDrop then does nothing. GetItem plays the pickup sound and
' either powers up the fighter or lowers vPop.
Imports DxLibDLL

Module ItemModule
    Public Sub ItemMain()
        If vGameTime > 0 And vGameTime Mod 1200 = 0 Then
            ItemDrop()
        End If
        ItemMove()
        ItemDraw()
    End Sub
    Public Sub ItemClear()
        For i = 0 To (ITEMS_MAX - 1)
            ItemErase(i)
        Next i
    End Sub
    Public Sub GetItem(pKind As Integer)
        DX.PlaySoundMem(hSItem, DX.DX_PLAYTYPE_BACK)
        If pKind = ITEMS_POW Then
            oFighter.PowerUp()
        Else
            ' vPop drops by 5 but never below 10, e.g. 12 becomes 7 and is raised to 10.
            vPop -= 5
            If vPop < 10 Then
                vPop = 10
            End If
        End If
    End Sub
    Public Sub ItemDrop()
        Dim vId As Integer = ItemID()
        If vId = -1 Then Exit Sub
        Dim vX As Integer = 624
        ' New items enter at X 624 at a height of SCREEN_Y plus a random GetRand(307) offset.
        Dim vY As Integer = SCREEN_Y + DX.GetRand(307)
        oItem(vId) = New Item(vX, vY)
    End Sub
    Public Sub ItemMove()
        For i = 0 To (ITEMS_MAX - 1)
            If oItem(i) IsNot Nothing Then
                oItem(i).MoveEx()
                ' Out is checked right after moving, so an item that leaves the screen is freed
                ' before ItemDraw runs.
                If oItem(i).Out = DTRUE Then ItemErase(i)
            End If
        Next i
    End Sub
    Public Sub ItemDraw()
        For i = 0 To (ITEMS_MAX - 1)
            If oItem(i) IsNot Nothing Then
                oItem(i).DrawEx()
            End If
        Next i
    End Sub
    Public Sub ItemErase(pId As Integer)
        oItem(pId) = Nothing
    End Sub
    Public Function ItemID() As Integer
        Dim vRet As Integer = -1
        For i = 0 To (ITEMS_MAX - 1)
            If oItem(i) Is Nothing Then
                vRet = i
                Exit For
            End If
        Next i
        Return vRet
    End Function
End Module
