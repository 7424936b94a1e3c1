' Tools > Conv lat/lon: the Frm_CLL1 converter.
Public Class LatLonTests

  <Fact>
  Public Sub ConvertsTypedLatitudeAndLongitudeIntoThreeForms()
    MainForm()
    Dim wForm As AptCndrX.Frm_CLL1 = AptCndrX.My.MyProject.Forms.Frm_CLL1
    wForm.Show()
    wForm.Txt_Lat.Text = "45.5125"
    ' Enter in the latitude checks it alone: the empty longitude gives no error.
    Dim wEnter As Reflection.MethodInfo = GetType(Control).GetMethod("OnKeyDown", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)
    ' OnKeyDown is protected, so reflection raises KeyDown as a pressed Enter would; an empty
    ' result means no error box appeared.
    Assert.Empty(WithMessageBoxes(Sub() wEnter.Invoke(wForm.Txt_Lat, {New KeyEventArgs(Keys.Enter)})))
    Assert.Equal("N45:30:45.0000", wForm.L_LatDms.Text)
    wForm.Txt_Lon.Text = "E006:30:00"
    ' The longitude is not numeric, so its Validating passes it to SysFs_Conv_Saisie_Lon.
    Assert.True(wForm.ValidateChildren())
    Assert.Equal({"45.5125", "N45:30:45.0000", "N45*30.7500'"}, {wForm.L_LatDec.Text, wForm.L_LatDms.Text, wForm.L_LatMil.Text})
    Assert.Equal({"6.5", "E006:30:00.0000", "E6*30.0000'"}, {wForm.L_LonDec.Text, wForm.L_LonDms.Text, wForm.L_LonMil.Text})
    ' Seconds a hair under a whole minute round up into it.
    wForm.Txt_Lat.Text = "5.3"
    wForm.Txt_Lon.Text = "6.1"
    Assert.True(wForm.ValidateChildren())
    ' 0.3 and 0.1 degree are 18 and 6 whole minutes, so the seconds show as zero.
    Assert.Equal("N05:18:00.0000", wForm.L_LatDms.Text)
    Assert.Equal("E006:06:00.0000", wForm.L_LonDms.Text)
    wForm.Close()
  End Sub

  <Fact>
  Public Sub RefusesBadTextWithErrorOneAndKeepsTheFieldThenCloses()
    MainForm()
    Dim wForm As AptCndrX.Frm_CLL1 = AptCndrX.My.MyProject.Forms.Frm_CLL1
    wForm.Show()
    wForm.Txt_Lat.Text = "X12"
    Dim wValid As Boolean = True
    Dim wBoxes = WithMessageBoxes(Sub() wValid = wForm.ValidateChildren())
    Assert.False(wValid)
    Assert.Equal(1, wBoxes.Count)
    ' The (1) is the error number that both Validating handlers pass to AffErreur.
    Assert.StartsWith("Error !!: (1)", wBoxes(0))
    Assert.Equal("X12", wForm.Txt_Lat.Text)
    Assert.Equal("", wForm.L_LatDec.Text)
    ' Close first turns off validation on both fields, so the refused latitude does not keep the
    ' form open.
    wForm.Cmd_Close.PerformClick()
    Assert.False(wForm.Visible)
  End Sub

End Class
