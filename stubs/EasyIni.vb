' Stand-in for EasyIni, the INI file helper that IniModule uses: reads and writes the values of
' one section of an INI text file, through the ini-parser package.
Imports IniParser

Namespace Global.EasyIni
    Public Class EasyIni
        Public INIFileName As String
        ''' <summary>
        ''' The section that EasyGetVal and EasySetVal work in.
        ''' </summary>
        Public INIAppName As String

        ''' <summary>
        ''' A missing key reads as 0.
        ''' </summary>
        Public Function EasyGetVal(pKey As String) As Integer
            Return Val(New FileIniDataParser().ReadFile(INIFileName)(INIAppName)(pKey))
        End Function

        ''' <summary>
        ''' Keeps the file's other sections and keys.
        ''' </summary>
        Public Sub EasySetVal(pKey As String, pVal As Integer)
            Dim oParser As New FileIniDataParser()
            Dim oData = If(IO.File.Exists(INIFileName), oParser.ReadFile(INIFileName), New Model.IniData())
            oData(INIAppName)(pKey) = pVal
            oParser.WriteFile(INIFileName, oData)
        End Sub
    End Class
End Namespace
