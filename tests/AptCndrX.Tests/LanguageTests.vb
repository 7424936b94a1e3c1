' Switches the language through FrmG and reads the main form's menu and tooltip texts back, then
' scans each .vb file of the source folder for the keys its code looks up and checks that every
' one has a text in both FR and US.
Imports System.Text.RegularExpressions

' The texts come from Resource\Language.ini, in the section of the language chosen in the
' general parameters dialog (FrmG).
Public Class LanguageTests

  Private Sub ChooseLanguage(ByVal French As Boolean)
    Dim wFrmG As AptCndrX.FrmG = AptCndrX.My.MyProject.Forms.FrmG
    wFrmG.Show()
    If French Then wFrmG.Opt_Fr.Checked = True Else wFrmG.Opt_Anglais.Checked = True
    wFrmG.Cmd_Ok.PerformClick()
  End Sub

  <Fact>
  Public Sub TextsFollowTheChosenLanguage()
    Dim wFrm As AptCndrX.Frm = MainForm()
    ChooseLanguage(True)
    Assert.Equal("Fichiers", wFrm.Mnu_File.Text)
    Assert.Equal("Sélection d'objet", wFrm.Cmd_Sel_Objet.ToolTipText)
    ChooseLanguage(False)
    Assert.Equal("File", wFrm.Mnu_File.Text)
    Assert.Equal("Select an object", wFrm.Cmd_Sel_Objet.ToolTipText)
  End Sub

  <Fact>
  Public Sub EveryKeyOfTheCodeHasATextInBothLanguages()
    Dim wIni As String = Path.Combine(ExeDir, "Resource", "Language.ini")
    Dim wSrc As String = Path.Combine(ExeDir, "..", "..", "..", "..", "..", "src")
    Dim wMissing As New List(Of String)
    For Each wFile As String In Directory.GetFiles(wSrc, "*.vb")
      For Each wMatch As Match In Regex.Matches(File.ReadAllText(wFile), "Sys_Lang\(""([^""]*)""\)|""(Err00\d\d)""")
        ' Each match fills only one group and leaves the other empty, so joining them gives the
        ' key: Sys_Lang("Err0004") yields "Err0004" from group 1.
        Dim wKey As String = wMatch.Groups(1).Value & wMatch.Groups(2).Value
        For Each wLang As String In {"FR", "US"}
          ' A key whose text is empty counts as missing, the same as one absent from the file.
          If AptCndrX.SYST.IniReadValue(wLang, wKey, "", wIni) = "" Then wMissing.Add(wLang & " " & wKey)
        Next
      Next
    Next
    Assert.Empty(wMissing)
  End Sub

End Class
