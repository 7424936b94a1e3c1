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

End Module
