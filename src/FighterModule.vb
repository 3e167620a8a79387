Imports DxLibDLL

Module FighterModule

    'メイン処理
    Sub FighterMain()

        If oFighter Is Nothing Then Exit Sub

        oFighter.MoveEx(DX.GetJoypadInputState(DX.DX_INPUT_KEY_PAD1))     '移動
        oFighter.DrawEx()                                                   '描画

    End Sub

    '被弾
    Sub FighterDamage(ByVal pDmg As Integer)

        DX.PlaySoundMem(hSDamage, DX.DX_PLAYTYPE_BACK)
        oFighter.Damage(pDmg)

        ' At 0 the fighter is gone; the end of its blast starts the game-over fade.
        If oFighter.HP <= 0 Then
            DX.PlaySoundMem(hSBreak, DX.DX_PLAYTYPE_BACK)
            oVanishP = New VanishS(oFighter.X + oFighter.Width / 2, oFighter.Y + oFighter.Height / 2)
            oFighter = Nothing
        End If

    End Sub

End Module
