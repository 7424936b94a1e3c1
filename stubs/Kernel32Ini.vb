' Stand-in for kernel32's GetPrivateProfileString and WritePrivateProfileString, which Mono does
' not have: the same names and signatures, the INI parsing and writing handed on to the
' ini-parser-netstandard package. As on Windows, sections and keys are found without regard to
' case, a missing key gives the default less its trailing blanks, only a line that starts with
' ";" is a comment, and writing creates the file, section or key or replaces the value.
Imports System.IO
Imports System.Text
Imports IniParser
Imports IniParser.Model

Module Kernel32Ini

  Private Function IniParse(ByVal lpFileName As String) As IniData
    Dim wParser As New IniParser.Parser.IniDataParser()
    wParser.Configuration.CaseInsensitive = True
    wParser.Configuration.CommentString = vbNullChar
    wParser.Configuration.SkipInvalidLines = True
    wParser.Configuration.AllowDuplicateKeys = True
    wParser.Configuration.AllowDuplicateSections = True
    If Not File.Exists(lpFileName) Then Return New IniDataCaseInsensitive()
    Return New IniDataCaseInsensitive(wParser.Parse(File.ReadAllText(lpFileName, Encoding.UTF8)))
  End Function

  Public Function GetPrivateProfileStringSB(ByVal lpApplicationName As String, _
     ByVal lpKeyName As String, ByVal lpDefault As String, ByVal lpReturnedString As StringBuilder, _
     ByVal nSize As Int32, ByVal lpFileName As String) As Int32
    Dim wValue As String = RTrim(lpDefault)
    Dim wData As IniData = IniParse(lpFileName)
    If wData.Sections.ContainsSection(lpApplicationName) AndAlso wData(lpApplicationName).ContainsKey(lpKeyName) Then
      wValue = wData(lpApplicationName)(lpKeyName)
    End If
    If wValue.Length > nSize - 1 Then wValue = wValue.Substring(0, nSize - 1)
    lpReturnedString.Length = 0
    lpReturnedString.Append(wValue)
    Return wValue.Length
  End Function

  Public Function WritePrivateProfileString(ByVal lpApplicationName As String, ByVal lpKeyName As String, _
     ByVal lpString As String, ByVal lpFileName As String) As Int32
    Dim wData As IniData = IniParse(lpFileName)
    If Not wData.Sections.ContainsSection(lpApplicationName) Then wData.Sections.AddSection(lpApplicationName)
    wData(lpApplicationName)(lpKeyName) = lpString
    File.WriteAllText(lpFileName, wData.ToString(), New UTF8Encoding(False))
    Return 1
  End Function

End Module
