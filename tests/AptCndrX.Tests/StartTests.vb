' The start path: the main form loads its settings and texts from the Resource folder beside the
' executable, as My.Application's OnCreateMainForm opens it.
Public Class StartTests

  <Fact>
  Public Sub MainFormOpensWithMenusAndToolbar()
    Dim wFrm As AptCndrX.Frm = MainForm()
    Assert.True(wFrm.Visible)
    Assert.StartsWith("AptCndrX V5.0.0 13/03/2010", wFrm.Text)
    Assert.NotNull(wFrm.Cmd_New.Image)
  End Sub

End Class
