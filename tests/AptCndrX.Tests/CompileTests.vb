' Compile: the Compile button, its dialog's boxes and the G.cx, S.cx and O.cx files it writes, on
' a small project (Data/compile/Test.CdX, map 32 x 32 pixels of 1 m, track centre 16,16) with one
' route of each type and two objects of Data/compile/Box.x.
Public Class CompileTests

  ' The test project, its map, texture and object copied to a fresh folder with its scene's
  ' Airports and World\Textures folders, then loaded as the command line loads a project. Edit
  ' changes the project text before it is loaded. The textures' paths end in "\Tex.bmp", as the
  ' route dialogs write them.
  Private Function LoadProject(Optional ByVal Edit As Func(Of String, String) = Nothing) As String
    MainForm()
    Dim wDir As String = Path.Combine(Path.GetTempPath(), "AptCndrX.Compile")
    If Directory.Exists(wDir) Then Directory.Delete(wDir, True)
    Directory.CreateDirectory(Path.Combine(wDir, "Scene", "Airports"))
    Directory.CreateDirectory(Path.Combine(wDir, "Scene", "World", "Textures"))
    For Each wFic As String In Directory.GetFiles(Path.Combine(ExeDir, "Data", "compile"))
      File.Copy(wFic, Path.Combine(wDir, Path.GetFileName(wFic)))
    Next
    Dim wPro As String = File.ReadAllText(Path.Combine(wDir, "Test.CdX")).Replace("%D%", wDir)
    If Edit IsNot Nothing Then wPro = Edit(wPro)
    File.WriteAllText(Path.Combine(wDir, "Test.CdX"), wPro)
    ' The simulator folder of the parameters dialog, which texture paths are given relative to.
    Gl_Ini_Dir_Condor = "/opt/Condor"
    PInit_EndLoad(Path.Combine(wDir, "Test.CdX"))
    Return wDir
  End Function

  ' Presses Compile with the given boxes ticked and OK in its dialog; returns the log.
  Private Function Compile(Optional ByVal Objets As Boolean = False, Optional ByVal Foret As Boolean = False, _
                           Optional ByVal Piste As Boolean = False, Optional ByVal Planeur As Boolean = False, _
                           Optional ByVal Park As Boolean = False, Optional ByVal Lignes As Boolean = False, _
                           Optional ByVal TextureSol As Boolean = False) As String
    Gl_Api.Chk_Gen_Objets = Objets : Gl_Api.Chk_Gen_Foret = Foret : Gl_Api.Chk_Gen_Piste = Piste
    Gl_Api.Chk_Gen_Planeur = Planeur : Gl_Api.Chk_Gen_Park = Park : Gl_Api.Chk_Gen_Lignes = Lignes
    Gl_Api.Chk_Gen_TextureSol = TextureSol
    ' The dialog is hidden, not closed, by OK, so it is caught each time it becomes visible.
    Dim wApi As AptCndrX.Frm_Api = AptCndrX.My.MyProject.Forms.Frm_Api
    Dim wOk As EventHandler = Sub(s, e) If wApi.Visible Then wApi.BeginInvoke(New MethodInvoker(AddressOf wApi.Cmd_OK.PerformClick))
    AddHandler wApi.VisibleChanged, wOk
    ' The log goes beside the executable and notepad is found in the current folder, as when the
    ' program is started from its folder.
    Environment.CurrentDirectory = ExeDir
    AptCndrX.My.MyProject.Forms.Frm.Cmd_API.PerformClick()
    RemoveHandler wApi.VisibleChanged, wOk
    Return File.ReadAllText(Path.Combine(ExeDir, "AptCndrX.log"))
  End Function

  Private Function CxFile(ByVal Dir As String, ByVal Kind As String) As String
    Return Path.Combine(Dir, "Scene", "Airports", "Tst" & Kind & ".cx")
  End Function

  Private Function Cx(ByVal Dir As String, ByVal Kind As String) As String
    Return File.ReadAllText(CxFile(Dir, Kind))
  End Function

  ' The text from the first From on to the next Upto after it.
  Private Function Between(ByVal Text As String, ByVal From As String, ByVal Upto As String) As String
    Dim wDeb As Integer = Text.IndexOf(From)
    Assert.True(wDeb >= 0, From)
    Dim wFin As Integer = Text.IndexOf(Upto, wDeb + From.Length)
    Return Text.Substring(wDeb, If(wFin < 0, Text.Length, wFin) - wDeb)
  End Function

  ' The encoded numbers of a text, decoded.
  Private Function Nums(ByVal Text As String) As Double()
    Dim wList As New List(Of Double)
    For Each wM As System.Text.RegularExpressions.Match In System.Text.RegularExpressions.Regex.Matches(Text, "-?\d{6,7}\.0")
      Dim wStr As String = "", wVal As Double
      Cdr_CX_Vers_Normal(wM.Value, wStr, wVal)
      wList.Add(Math.Round(wVal, 4))
    Next
    Return wList.ToArray()
  End Function

  ' The notepad stand-ins started since Before was taken, closed; returns how many there were. A
  ' new process may take a moment to show its own command line.
  Private Function CloseNotepads(ByVal Before() As Integer) As Integer
    Dim wNb As Integer = 0
    For wTry As Integer = 1 To 50
      For Each wPro As Process In Process.GetProcesses()
        Dim wCmd As String = "/proc/" & wPro.Id & "/cmdline"
        If Array.IndexOf(Before, wPro.Id) < 0 AndAlso File.Exists(wCmd) AndAlso File.ReadAllText(wCmd).Contains("notepad.exe") Then
          wPro.Kill() : wNb += 1
        End If
      Next
      If wNb > 0 Then Exit For
      Threading.Thread.Sleep(100)
    Next
    Return wNb
  End Function

  Private Function Pids() As Integer()
    Return Array.ConvertAll(Process.GetProcesses(), Function(p) p.Id)
  End Function

  <Fact>
  Public Sub ObjectsBoxWritesEachObjectAsInItsXFile()
    Dim wDir As String = LoadProject()
    Compile(Objets:=True)
    Assert.False(File.Exists(CxFile(wDir, "G")))
    Assert.False(File.Exists(CxFile(wDir, "S")))
    Dim wO As String = Cx(wDir, "O")
    ' Box.x's material: its eleven values and its texture.
    Dim wMat As String = Between(wO, "Material Texture_000 {", "}")
    Assert.Equal(New Double() {1, 0.5, 0.25, 1, 10, 0.1, 0.2, 0.3, 0, 0, 0}, Nums(wMat))
    Assert.Contains("""textures/box.bmp""", wMat)
    ' Two objects; the first sits on the track centre, unscaled and unturned, so only its vertices
    ' move, by the centre of the box's footprint (5, 5); the matrix, faces, normal, texture
    ' coordinates and the material reference are those of Box.x.
    Assert.Equal(2, System.Text.RegularExpressions.Regex.Matches(wO, "Frame F_").Count)
    Dim wObj As String = Between(wO, "Frame F_0001 {", "Frame F_0002")
    Assert.Equal(New Double() {1, 0, 0, 0, 0, 1, 0, 0, 0, 0, 1, 0, 2, 3, 4, 1}, Nums(Between(wObj, "FrameTransformMatrix {", "}")))
    Dim wMesh As String = Between(wObj, "Mesh M_0001_001 {", "MeshMaterialList")
    Assert.Equal(New Double() {-5, -5, 0, 5, -5, 0, 5, 5, 0, -5, 5, 5}, Nums(wMesh))
    Assert.Contains("3; 0, 1, 2;,", wMesh)
    Assert.Contains("3; 0, 2, 3;;", wMesh)
    Assert.Contains("{Texture_000", Between(wObj, "MeshMaterialList {", "}"))
    Assert.Equal(New Double() {0, 0, 1}, Nums(Between(wObj, "MeshNormals {", "}")))
    Assert.Equal(New Double() {0, 1, 1, 1, 1, 0, 0, 0}, Nums(Between(wObj, "MeshTextureCoords {", "}")))
  End Sub

  <Fact>
  Public Sub ForestBoxWritesTreesOfTheTreeModel()
    Dim wDir As String = LoadProject()
    Compile(Foret:=True)
    Dim wO As String = Cx(wDir, "O")
    ' The forest is all leafy trees, and Param.ini names one model, Feuillu1.x: each tree has its
    ' frame matrix (identity), 8 vertices and 4 faces, on the trees' texture of the scene.
    Assert.Contains("""landscapes/scene/world/textures/treesfs.dds""", Between(wO, "Material Texture_000 {", "}"))
    Dim wTrees() As String = wO.Split(New String() {"// Auto Feuillu1.x"}, StringSplitOptions.None)
    Assert.True(wTrees.Length > 1)
    For I As Integer = 1 To wTrees.Length - 1
      Assert.Equal(New Double() {1, 0, 0, 0, 0, 1, 0, 0, 0, 0, 1, 0, 0, 0, 0, 1}, Nums(Between(wTrees(I), "FrameTransformMatrix {", "}")))
      Dim wMesh As String = Between(wTrees(I), "Mesh M_", "MeshNormals")
      Assert.Equal(24, Nums(wMesh).Length)
      Assert.Equal(4, System.Text.RegularExpressions.Regex.Matches(wMesh, "3; \d, \d, \d;").Count)
      Assert.Contains("{Texture_000}", wTrees(I))
    Next

    ' With no leafy model in the parameters file, the all-leafy forest takes the conifer.
    Dim wParam As String = Base_Param
    Base_Param = Path.Combine(wDir, "Param.ini")
    File.WriteAllText(Base_Param, File.ReadAllText(wParam).Replace("0=Feuillu1.x", ""))
    Try
      Compile(Foret:=True)
    Finally
      Base_Param = wParam
    End Try
    Assert.Contains("// Auto Conifere1.x", Cx(wDir, "O"))
    Assert.DoesNotContain("// Auto Feuillu1.x", Cx(wDir, "O"))
  End Sub

  <Fact>
  Public Sub RunwayBoxWritesTheRunwayInGAndS()
    Dim wDir As String = LoadProject()
    Compile(Piste:=True)
    ' Runway RunwayA spans x 6..26, y 14..18 pixels, so -10..10 by -2..2 m about the centre (the
    ' files count x the other way), at the runway height 0.3 m in G; its texture rectangle 0..7 of
    ' the 8-pixel Tex.bmp spans the texture coordinates 0..1.
    Dim wG As String = Cx(wDir, "G")
    Assert.Contains("""Landscapes/Scene/World/Textures/Tex.dds""", Between(wG, "Material Texture_00 {", "}" & vbCrLf & "Frame"))
    Dim wMesh As String = Between(wG, "Mesh Mesh_00 {", "MeshMaterialList")
    Assert.Equal(New Double() {-10, 2, 0.3, -10, -2, 0.3, 10, -2, 0.3, 10, 2, 0.3}, Nums(wMesh))
    Assert.Equal(New Double() {1, 1, 1, 0, 0, 0, 0, 1}, Nums(Between(wG, "MeshTextureCoords {", "}")))
    Assert.DoesNotContain("Mesh Mesh_01", wG)
    ' S holds the runway's surface, with the glider area, which S always takes.
    Dim wS As String = Cx(wDir, "S")
    Assert.Equal(New Double() {-10, 2, 0, -10, -2, 0, 10, -2, 0, 10, 2, 0}, Nums(Between(wS, "Mesh Asphalt1 {", "MeshMaterialList")))
    Assert.Contains("Mesh Pairie1 {", wS)
  End Sub

  <Fact>
  Public Sub GliderBoxWritesTheGliderAreaInS()
    Dim wDir As String = LoadProject()
    Compile(Planeur:=True)
    Assert.False(File.Exists(CxFile(wDir, "G")))
    ' Glider area GliderD spans x 20..28, y 4..10 pixels, so 4..12 by 6..12 m, written -12..-4
    ' as the files count x the other way.
    Dim wMesh As String = Between(Cx(wDir, "S"), "Mesh Pairie1 {", "MeshMaterialList")
    Dim wPts() As Double = Nums(wMesh)
    Assert.Equal(12, wPts.Length)
    For I As Integer = 0 To 11 Step 3
      Assert.Contains(wPts(I), {-12.0, -4.0})
      Assert.Contains(wPts(I + 1), {6.0, 12.0})
    Next
  End Sub

  <Fact>
  Public Sub ParkingBoxWritesTheParkingCutToItsTexture()
    Dim wDir As String = LoadProject()
    Compile(Park:=True)
    ' Parking ParkB spans x 4..10, y 4..10 pixels, so -12..-6 by 6..12 m, x written 6..12; its
    ' texture Tex.bmp is 8 pixels of 0.25 m, so the parking is cut into 3 x 3 squares of 2 m, the
    ' faces of one mesh on Tex.dds.
    Dim wG As String = Cx(wDir, "G")
    Assert.Contains("""Landscapes/Scene/World/Textures/Tex.dds""", wG)
    Dim wMesh As String = Between(wG, "Mesh Mesh_00 {", "MeshMaterialList")
    Assert.Equal(9, System.Text.RegularExpressions.Regex.Matches(wMesh, "4;\d+,\d+,\d+,\d+;").Count)
    Dim wPts() As Double = Nums(wMesh)
    Assert.Equal(36 * 3, wPts.Length)
    For J As Integer = 0 To wPts.Length - 1 Step 3
      Assert.Contains(wPts(J), {6.0, 8.0, 10.0, 12.0})
      Assert.Contains(wPts(J + 1), {6.0, 8.0, 10.0, 12.0})
    Next
    Assert.DoesNotContain("Mesh Mesh_01", wG)
  End Sub

  ' A concave parking (9 corners, 61.035 m2) is cut into convex pieces that cover it once: the
  ' faces of its mesh add up to its area.
  <Fact>
  Public Sub ConcaveParkingIsCoveredOnce()
    Dim wCorners As String = "0110 12.4 18.5|0110 11.2 19.4|0110 12.4 14.4|0110 8.5 13.7|0110 7.7 25.5|0110 8 29.8|0110 9.6 27.5|0110 12.4 23.4|0110 15.9 23.1"
    Dim wDir As String = LoadProject(Function(p) p.Replace("0100 6 6 24", "0100 6 6 29").Replace("0101 2 2 4", "0101 2 2 9") _
      .Replace("0110 4 4" & vbLf & "0110 4 10" & vbLf & "0110 10 10" & vbLf & "0110 10 4", wCorners.Replace("|", vbLf)))
    Compile(Park:=True)
    Dim wMesh As String = Between(Cx(wDir, "G"), "Mesh Mesh_00 {", "MeshMaterialList")
    Dim wPts() As Double = Nums(wMesh)
    Dim wArea As Double = 0
    For Each wFace As System.Text.RegularExpressions.Match In System.Text.RegularExpressions.Regex.Matches(wMesh, "\d+;([\d,]+);")
      Dim wIdx() As Integer = Array.ConvertAll(wFace.Groups(1).Value.Split(","c), AddressOf Integer.Parse)
      Dim wSum As Double = 0
      For J As Integer = 0 To wIdx.Length - 1
        Dim wA As Integer = 3 * wIdx(J), wB As Integer = 3 * wIdx((J + 1) Mod wIdx.Length)
        wSum += wPts(wA) * wPts(wB + 1) - wPts(wB) * wPts(wA + 1)
      Next
      wArea += Math.Abs(wSum) / 2
    Next
    Assert.InRange(wArea, 61.03, 61.04)
  End Sub

  <Fact>
  Public Sub LinesBoxWritesTheLineOnItsTexture()
    Dim wDir As String = LoadProject()
    Compile(Lignes:=True)
    ' Line LineC, type 0 of Param.ini: texture Lignes1, a strip along y 22 pixels (-6 m).
    Dim wG As String = Cx(wDir, "G")
    Assert.Contains("""Landscapes/Scene/World/Textures/Lignes1.dds""", wG)
    Dim wPts() As Double = Nums(Between(wG, "Mesh Mesh_00 {", "MeshMaterialList"))
    Assert.True(wPts.Length >= 12)
    For J As Integer = 0 To wPts.Length - 1 Step 3
      Assert.InRange(wPts(J), -10.5, 10.5)
      Assert.InRange(wPts(J + 1), -6.5, -5.5)
    Next
  End Sub

  <Fact>
  Public Sub GroundTextureBoxWritesItsMeshAndDds()
    Dim wDir As String = LoadProject()
    Compile(TextureSol:=True)
    ' Ground texture GroundE spans 2..30 pixels, so -14..14 m, with the whole texture on it.
    Dim wG As String = Cx(wDir, "G")
    Assert.Contains("""Landscapes/Scene/World/Textures/TextureSol.dds""", wG)
    Assert.Equal(New Double() {14, 14, 0, -14, 14, 0, -14, -14, 0, 14, -14, 0}, Nums(Between(wG, "Mesh Mesh_00 {", "MeshMaterialList")))
    Assert.Equal(New Double() {0, 1, 1, 1, 1, 0, 0, 0}, Nums(Between(wG, "MeshTextureCoords {", "}")))
    ' Its DDS: the map's piece, 16 x 16 as the project asks, DXT3 without mipmaps; the border of 2
    ' pixels fades out (alpha of the corner pixel below full), the middle is opaque.
    Dim wDds() As Byte = File.ReadAllBytes(Path.Combine(wDir, "Scene", "World", "Textures", "TextureSol.dds"))
    Assert.Equal("DDS ", System.Text.Encoding.ASCII.GetString(wDds, 0, 4))
    Assert.Equal(16, BitConverter.ToInt32(wDds, 12))
    Assert.Equal(16, BitConverter.ToInt32(wDds, 16))
    Assert.Equal(0, BitConverter.ToInt32(wDds, 28))
    Assert.Equal("DXT3", System.Text.Encoding.ASCII.GetString(wDds, 84, 4))
    Assert.Equal(128 + 16 * 16, wDds.Length)
    Assert.True((wDds(128) And &HF) < 15)
    Assert.Equal(ULong.MaxValue, BitConverter.ToUInt64(wDds, 128 + 5 * 16))
  End Sub

  <Fact>
  Public Sub CrossingPolygonIsLoggedAndTheOtherBoxesStillCompile()
    ' Two corners of the parking swapped: its outline crosses itself.
    Dim wDir As String = LoadProject(Function(p) p.Replace("0110 4 10" & vbLf & "0110 10 10", "0110 10 10" & vbLf & "0110 4 10"))
    Dim wBefore() As Integer = Pids()
    Dim wLog As String = Compile(True, True, True, True, True, True, True)
    Assert.Contains(SYST.Sys_Lang("Err0004") & " ParkB", wLog)
    ' The log is shown in notepad.
    Assert.Equal(1, CloseNotepads(wBefore))
    ' The parking is left out; the ground texture, runway and line, compiled before and after it,
    ' and the S and O files are there.
    Dim wG As String = Cx(wDir, "G")
    Assert.Contains("TextureSol.dds", wG)
    Assert.Contains("Tex.dds", wG)
    Assert.Contains("Lignes1.dds", wG)
    Assert.Equal(3, System.Text.RegularExpressions.Regex.Matches(wG, " Mesh Mesh_").Count)
    Assert.Contains("Mesh Pairie1 {", Cx(wDir, "S"))
    Assert.Contains("// Auto Feuillu1.x", Cx(wDir, "O"))
  End Sub

  <Fact>
  Public Sub RunwayWithoutTextureIsLoggedAsAnError()
    Dim wDir As String = LoadProject(Function(p) p.Replace("0107 """ & Path.Combine(Path.GetTempPath(), "AptCndrX.Compile") & "\Tex.bmp""" & vbLf & "0108", "0107 ""/none/Tex.bmp""" & vbLf & "0108"))
    Dim wBefore() As Integer = Pids()
    Dim wLog As String = Compile(Piste:=True)
    Assert.Contains(SYST.Sys_Lang("Err0005") & " /none/Tex.bmp", wLog)
    Assert.Equal(1, CloseNotepads(wBefore))
    Assert.DoesNotContain("Mesh Mesh_00", Cx(wDir, "G"))
  End Sub

  <Fact>
  Public Sub NumbersRoundedUpToASeventhDigitAreWritten()
    ' 9.99999999 rounds to 10 at six digits.
    Assert.Equal(" 0000016.0", Api_Sp.Api_SpCv(9.99999999))
    Assert.Equal("-0000016.0", Api_Sp.Api_SpCv(-9.99999999))
  End Sub

End Class
