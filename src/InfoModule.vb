Imports DxLibDLL

Module InfoModule
    Public Sub DrawScoreInfo()
        Dim al As UInteger = DX.GetColor(255, 0, 0)
        Dim ar As UInteger = DX.GetColor(255, 255, 255)
        DX.DrawString(5, 0, "SCORE ", al)
        ' Pads to eight digits, so 1234 shows as 00001234.
        DX.DrawString(70, 0, Format(vScore, "00000000"), ar)
        DX.DrawString(450, 0, "HI-SCORE ", al)
        DX.DrawString(540, 0, Format(vHiscore, "00000000"), ar)
    End Sub
    Public Sub DrawExtraInfo()
        Dim al As UInteger = DX.GetColor(255, 0, 0)
        Dim ar As UInteger = DX.GetColor(255, 255, 255)
        DX.DrawString(5, 405, "SHIELD ", al)
        Dim ai As Integer = 0
        ' Shows 0 when no fighter exists.
        If oFighter Is Nothing = False Then ai = oFighter.HP
        DX.DrawString(75, 405, Format(ai, "0"), ar)
        DX.DrawString(450, 405, "TIME ", al)
        ' Pads to two digits, so 5 shows as 05.
        DX.DrawString(500, 405, Format(vRemain, "00"), ar)
    End Sub
End Module
