<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

' Shared start for the tests: the settings file of a user who has already chosen a language,
' then the main form shown through My.Forms, as the program's start opens it.
Module TestEnv

  Public ReadOnly Property ExeDir() As String
    Get
      Return Path.GetDirectoryName(GetType(AptCndrX.Frm).Assembly.Location)
    End Get
  End Property

  Public Function MainForm(Optional ByVal Language As String = "US") As AptCndrX.Frm
    Dim wFrm As AptCndrX.Frm = AptCndrX.My.MyProject.Forms.Frm
    If Not wFrm.Visible Then
      Directory.CreateDirectory(Path.Combine(ExeDir, "Resource"))
      File.WriteAllText(Path.Combine(ExeDir, "Resource", "AptCndrX.Ini"), "[AptCndrX]" & vbLf & "Language=" & Language & vbLf & "Fl1Fois=1" & vbLf)
      wFrm.Show()
    End If
    Return wFrm
  End Function

  ' Runs Work while a timer closes each message box it opens (returning Answer to its caller), and
  ' gives back the texts of those boxes, so a test can check an error path without a modal hang.
  Public Function WithMessageBoxes(ByVal Work As Action, Optional ByVal Answer As DialogResult = DialogResult.OK) As List(Of String)
    Dim wTexts As New List(Of String)
    Dim wTimer As New System.Threading.Timer(
      Sub(State As Object)
        For Each wForm As Form In New List(Of Form)(Application.OpenForms.Cast(Of Form)())
          If wForm.GetType().Name = "MessageBoxForm" AndAlso wForm.Visible Then
            wForm.BeginInvoke(Sub()
                                If wForm.DialogResult = DialogResult.None Then
                                  wTexts.Add(wForm.Text & ": " & MessageBoxText(wForm))
                                  wForm.DialogResult = Answer
                                End If
                              End Sub)
          End If
        Next
      End Sub, Nothing, 200, 200)
    Try
      Work()
    Finally
      wTimer.Dispose()
    End Try
    Return wTexts
  End Function

  Private Function MessageBoxText(ByVal Box As Form) As String
    Dim wField = Box.GetType().GetField("msgbox_text", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)
    If wField Is Nothing Then Return ""
    Return CStr(wField.GetValue(Box))
  End Function

End Module
