''' <summary>
''' Keeps the three oConfig settings (FPS display, shot button, turn button) in kari.ini in the
''' startup folder, read and written through EasyIni with INIAppName set to KARI. IniLoad copies the
''' stored values into oConfig, IniSave writes them back, and IniExists lets a caller check for the
''' file first; all three find the file through IniPath.
''' </summary>
Module IniModule
    Public Sub IniLoad()
        Dim sFileName As String = IniPath()
        Dim oIni As EasyIni.EasyIni = New EasyIni.EasyIni(sFileName)
        oIni.INIAppName = "KARI"
        With oConfig
            .ShowFPS = oIni.EasyGetVal("SHOWFPS")
            .ShotButton = oIni.EasyGetVal("SHOTBTN")
            .TurnButton = oIni.EasyGetVal("TURNBTN")
        End With
        oIni = Nothing
    End Sub
    Public Sub IniSave()
        Dim sFileName As String = IniPath()
        Dim oIni As EasyIni.EasyIni = New EasyIni.EasyIni(sFileName)
        oIni.INIAppName = "KARI"
        With oConfig
            oIni.EasySetVal("SHOWFPS", .ShowFPS)
            oIni.EasySetVal("SHOTBTN", .ShotButton)
            oIni.EasySetVal("TURNBTN", .TurnButton)
        End With
    End Sub
    Public Function IniExists() As Integer
        ' Returns DTRUE when kari.ini exists in the startup folder, otherwise DFALSE.
        If System.IO.File.Exists(IniPath()) Then
            Return DTRUE
        End If
        Return DFALSE
    End Function
    Public Function IniPath() As String
        Return System.Windows.Forms.Application.StartupPath & "\kari.ini"
    End Function
End Module
