' Compile: the Compile button, its dialog's boxes and the G.cx, S.cx and O.cx files it writes, on
' a small project (Data/compile/Test.CdX) with one route of each type and two objects.
Public Class CompileTests

  ' The test project, its map, texture and object copied to a fresh folder with its scene's
  ' Airports and World\Textures folders, then loaded as the command line loads a project.
  Private Function LoadProject(Optional ByVal Crossing As Boolean = False) As String
    MainForm()
    Dim wDir As String = Path.Combine(Path.GetTempPath(), "AptCndrX.Compile")
    If Directory.Exists(wDir) Then Directory.Delete(wDir, True)
    Directory.CreateDirectory(Path.Combine(wDir, "Scene", "Airports"))
    Directory.CreateDirectory(Path.Combine(wDir, "Scene", "World", "Textures"))
    For Each wFic As String In Directory.GetFiles(Path.Combine(ExeDir, "Data", "compile"))
      File.Copy(wFic, Path.Combine(wDir, Path.GetFileName(wFic)))
    Next
    Dim wPro As String = File.ReadAllText(Path.Combine(wDir, "Test.CdX")).Replace("%D%", wDir)
    ' The crossing case swaps two corners of the parking, which makes its outline cross itself.
    If Crossing Then wPro = wPro.Replace("0110 4 10" & vbLf & "0110 10 10", "0110 10 10" & vbLf & "0110 4 10")
    File.WriteAllText(Path.Combine(wDir, "Test.CdX"), wPro)
    PInit_EndLoad(Path.Combine(wDir, "Test.CdX"))
    Return wDir
  End Function

  ' Presses Compile with the given boxes ticked and OK in its dialog; returns the log.
  Private Function Compile(ByVal Objets As Boolean, ByVal Foret As Boolean, ByVal Piste As Boolean, ByVal Planeur As Boolean, _
                           ByVal Park As Boolean, ByVal Lignes As Boolean, ByVal TextureSol As Boolean) As String
    Gl_Api.Chk_Gen_Objets = Objets : Gl_Api.Chk_Gen_Foret = Foret : Gl_Api.Chk_Gen_Piste = Piste
    Gl_Api.Chk_Gen_Planeur = Planeur : Gl_Api.Chk_Gen_Park = Park : Gl_Api.Chk_Gen_Lignes = Lignes
    Gl_Api.Chk_Gen_TextureSol = TextureSol
    Dim wOk As EventHandler = Sub(s, e) AptCndrX.My.MyProject.Forms.Frm_Api.Cmd_OK.PerformClick()
    AddHandler AptCndrX.My.MyProject.Forms.Frm_Api.Shown, wOk
    ' The log goes beside the executable and notepad is found in the current folder, as when the
    ' program is started from its folder.
    Environment.CurrentDirectory = ExeDir
    AptCndrX.My.MyProject.Forms.Frm.Cmd_API.PerformClick()
    RemoveHandler AptCndrX.My.MyProject.Forms.Frm_Api.Shown, wOk
    Return File.ReadAllText(Path.Combine(ExeDir, "AptCndrX.log"))
  End Function

  Private Function Cx(ByVal Dir As String, ByVal Kind As String) As String
    Return File.ReadAllText(Path.Combine(Dir, "Scene", "Airports", "Tst" & Kind & ".cx"))
  End Function

  <Fact>
  Public Sub CompileAllBoxes()
    Dim wDir As String = LoadProject()
    Dim wLog As String = Compile(True, True, True, True, True, True, True)
    Console.WriteLine(wLog)
    Console.WriteLine(Cx(wDir, "G"))
    Console.WriteLine(Cx(wDir, "S"))
    Console.WriteLine(Cx(wDir, "O"))
  End Sub

End Class
