Imports DxLibDLL

Module InfoModule
    ''' <summary>
    ''' Draws the top status row at y 0, each label in red at a fixed x with its value in white to
    ''' its right, reading vScore and vHiscore.
    ''' </summary>
    Public Sub DrawScoreInfo()
        Dim vColorRed As UInteger = DX.GetColor(255, 0, 0)
        Dim vColorWhite As UInteger = DX.GetColor(255, 255, 255)
        DX.DrawString(5, 0, "SCORE ", vColorRed)
        ' Pads to eight digits, so 1234 shows as 00001234.
        DX.DrawString(70, 0, Format(vScore, "00000000"), vColorWhite)
        DX.DrawString(450, 0, "HI-SCORE ", vColorRed)
        DX.DrawString(540, 0, Format(vHiscore, "00000000"), vColorWhite)
    End Sub
    ''' <summary>
    ''' Draws the bottom row at y 405 in the same way, using the fighter's HP and vRemain.
    ''' </summary>
    Public Sub DrawExtraInfo()
        Dim vColorRed As UInteger = DX.GetColor(255, 0, 0)
        Dim vColorWhite As UInteger = DX.GetColor(255, 255, 255)
        DX.DrawString(5, 405, "SHIELD ", vColorRed)
        Dim vHP As Integer = 0
        ' Shows 0 when no fighter exists.
        If oFighter IsNot Nothing Then vHP = oFighter.HP
        ' Format "0" adds no padding, so the shield shows only as many digits as HP has.
        DX.DrawString(75, 405, Format(vHP, "0"), vColorWhite)
        DX.DrawString(450, 405, "TIME ", vColorRed)
        ' Pads to two digits, so 5 shows as 05.
        DX.DrawString(500, 405, Format(vRemain, "00"), vColorWhite)
    End Sub
End Module
