' Replacement for the EasyIni library: one section of an INI file, read and written through
' ini-parser-netstandard.

Namespace EasyIni

    Public Class EasyIni

        Private fPath As String

        Public Property INIAppName As String

        Public Sub New(ByVal pPath As String)
            fPath = pPath
        End Sub

        '値の読み込み(無ければNothing)
        Public Function EasyGetVal(ByVal pKey As String) As String
            Return Load()(INIAppName)(pKey)
        End Function

        '値の書き込み(即ファイルへ)
        Public Sub EasySetVal(ByVal pKey As String, ByVal pValue As String)
            Dim oData As IniParser.Model.IniData = Load()
            oData(INIAppName)(pKey) = pValue
            Call New IniParser.FileIniDataParser().WriteFile(fPath, oData)
        End Sub

        Private Function Load() As IniParser.Model.IniData
            If Not IO.File.Exists(fPath) Then Return New IniParser.Model.IniData()
            Return New IniParser.FileIniDataParser().ReadFile(fPath)
        End Function

    End Class

End Namespace
