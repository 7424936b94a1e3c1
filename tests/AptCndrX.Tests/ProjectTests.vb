Imports System.Drawing.Imaging
Imports System.Reflection

' The project jobs: File > New through Frm_PPro in creation mode, Parameters > General and > Project,
' Open, the recent-files list, the command line, Save and the status labels. Each project is made
' at run time in a temp folder: a 40x30 24-bit map, a Landscapes/Alps folder with Alps.apt, and a
' Param.ini holding the runway entry Pistes1-00.
Public Class ProjectTests
  Implements IDisposable

  Private mRoots As New List(Of String)
  Private mParam As String
  Private mStaleClick As Exception
  Private mOkError As Exception

  ' Each test ends with no project loaded, as File > Close leaves the main form, the parameters
  ' file it had, and its temp folder removed.
  Public Sub Dispose() Implements IDisposable.Dispose
    If mRoots.Count = 0 Then Exit Sub
    Gl_FlProCharge = 0
    CallPrivate(AptCndrX.My.MyProject.Forms.Frm, "Mnu_File_Close_Click", Nothing, EventArgs.Empty)
    Base_Param = mParam
    For Each wRoot As String In mRoots
      Directory.Delete(wRoot, True)
    Next
  End Sub

  Private Shared Function CallPrivate(ByVal Target As Object, ByVal Name As String, ByVal ParamArray Args() As Object) As Object
    Return Target.GetType().GetMethod(Name, BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(Target, Args)
  End Function

  ' Two 72-byte records (length byte, 35-byte name, Single lat, lon, altitude, Int32 direction,
  ' length, width, asphalt flag, 8 unused bytes) and 10 trailing bytes that must be ignored.
  Private Shared Function AptRecord(ByVal Name As String, ByVal Lat As Single, ByVal Lon As Single, ByVal Alt As Single, ByVal Dir As Integer, ByVal Lg As Integer, ByVal Larg As Integer, ByVal Asphalt As Integer) As Byte()
    Dim ms As New MemoryStream
    Dim bw As New BinaryWriter(ms)
    bw.Write(CByte(Name.Length))
    bw.Write(System.Text.Encoding.ASCII.GetBytes(Name.PadRight(35, Chr(0))))
    bw.Write(Lat) : bw.Write(Lon) : bw.Write(Alt)
    bw.Write(Dir) : bw.Write(Lg) : bw.Write(Larg) : bw.Write(Asphalt)
    bw.Write(New Byte(7) {})
    Return ms.ToArray()
  End Function

  ' Returns the scenery folder <tmp>/Sim/Landscapes/Alps; the map is <tmp>/map.bmp.
  Private Function MakeScenery(ByRef MapPath As String) As String
    Dim wRoot As String = Path.Combine(Path.GetTempPath(), "aptproj-" & Guid.NewGuid().ToString("N"))
    If mRoots.Count = 0 Then mParam = Base_Param
    mRoots.Add(wRoot)
    Dim wAlps As String = Path.Combine(wRoot, "Sim", "Landscapes", "Alps")
    Directory.CreateDirectory(Path.Combine(wAlps, "World", "Textures"))
    Dim wApt As New List(Of Byte)
    wApt.AddRange(AptRecord("Testfield", 46.5F, 7.5F, 600.0F, 90, 40, 6, 1))
    wApt.AddRange(AptRecord("Otherfield", 46.6F, 7.6F, 700.0F, 180, 30, 4, 0))
    wApt.AddRange(New Byte(9) {})
    File.WriteAllBytes(Path.Combine(wAlps, "Alps.apt"), wApt.ToArray())
    MapPath = Path.Combine(wRoot, "map.bmp")
    Using wBmp As New Bitmap(40, 30, PixelFormat.Format24bppRgb)
      Using g As Graphics = Graphics.FromImage(wBmp)
        g.Clear(Color.FromArgb(80, 160, 90))
      End Using
      wBmp.Save(MapPath, ImageFormat.Bmp)
    End Using
    File.WriteAllText(Path.Combine(wRoot, "Param.ini"), "[Pistes]" & vbLf & "Pistes1-00=0;0;255;255;10;10;245;245;1000;30;0" & vbLf)
    Base_Param = Path.Combine(wRoot, "Param.ini")
    Return wAlps
  End Function

  ' Runs Work on the dialog once it is on screen, from a timer of the modal loop.
  Private Shared Sub WhenShown(ByVal Dlg As Form, ByVal Work As Action)
    Dim wTimer As New Timer With {.Interval = 50}
    AddHandler wTimer.Tick, Sub()
                              If Not Dlg.Visible Then Exit Sub
                              wTimer.Stop()
                              Work()
                            End Sub
    wTimer.Start()
  End Sub

  ' File > New as the toolbar button runs it, with the dialog filled as the user fills it: project
  ' name, map, centre pixel 20x15 at 46.5 N 7.5 E and 2 m per pixel, the scenery folder, then a
  ' click on the given airport and OK. Returns the project file name. A click on the list that an
  ' earlier dialog left comes first; what it throws is kept in mStaleClick. Without Textures the
  ' scenery folder has no World/Textures folder.
  Private Function NewProject(ByVal wFrm As AptCndrX.Frm, Optional ByVal Airport As Integer = 0, Optional ByVal Textures As Boolean = True) As String
    Dim wMap As String = ""
    Dim wAlps As String = MakeScenery(wMap)
    If Not Textures Then Directory.Delete(Path.Combine(wAlps, "World"), True)
    Dim wPro As String = Path.Combine(Path.GetDirectoryName(wMap), "test.CdX")
    Dim wDlg As AptCndrX.Frm_PPro = AptCndrX.My.MyProject.Forms.Frm_PPro
    Gl_FlProCharge = 0
    WhenShown(wDlg, Sub()
                      If wDlg.LBox_Airport.Items.Count > 0 Then wDlg.LBox_Airport.SelectedIndex = 0
                      mStaleClick = Record.Exception(Sub() CallPrivate(wDlg, "LBox_Airport_Click", wDlg, EventArgs.Empty))
                      Gl_Tmp_Pro_NomProjet = wPro : Gl_Saisie_Projet_Done = 1
                      Gl_Tmp_Pro_Carte = wMap : Gl_Saisie_Carte_Done = 1
                      Gl_Tmp_Pro_LargeurBmpIn = 40 : Gl_Tmp_Pro_HauteurBmpIn = 30
                      Gl_Tmp_Pro_XCenterTrack = 20 : Gl_Tmp_Pro_YCenterTrack = 15
                      Gl_Tmp_Pro_LatDecCenterTrack = 46.5 : Gl_Tmp_Pro_LonDecCenterTrack = 7.5
                      Gl_Tmp_Pro_LatMparPixel = 2 : Gl_Tmp_Pro_LonMparPixel = 2
                      ' The boxes show what was typed, so the focused one validates.
                      wDlg.XCenterTrack.Text = "20" : wDlg.YCenterTrack.Text = "15"
                      wDlg.LatDecCenterTrack.Text = "46.5" : wDlg.LonDecCenterTrack.Text = "7.5"
                      wDlg.LatMparPixel.Text = "2" : wDlg.LonMparPixel.Text = "2"
                      Gl_Tmp_Pro_Dir_Compilation = Sys_AddSlashDir(wAlps)
                      CallPrivate(wDlg, "Sp_Pro_Charge_lboxAirport")
                      wDlg.LBox_Airport.SelectedIndex = Airport
                      CallPrivate(wDlg, "LBox_Airport_Click", wDlg, EventArgs.Empty)
                      mOkError = Record.Exception(Sub() CallPrivate(wDlg, "Cmd_Ok_Click", wDlg.Cmd_Ok, EventArgs.Empty))
                      If mOkError IsNot Nothing Then wDlg.Close()
                    End Sub)
    ' No message box shows on the way, not even from the greyed fields as the dialog closes, and
    ' OK throws nothing.
    Assert.Empty(WithMessageBoxes(Sub() CallPrivate(wFrm, "Cmd_New_Click", wFrm.Cmd_New, EventArgs.Empty)))
    Assert.Null(mOkError)
    Return wPro
  End Function

  ' OK on an empty dialog gives error 9 and keeps it open; Cancel then closes it with no message.
  ' A second File > New from another scenery folder gets that folder's chosen airport, and a click
  ' on the first dialog's list before the folder is chosen reads nothing. That folder has no
  ' World/Textures yet: OK makes it and copies the textures into it.
  <Fact>
  Public Sub FileNewShowsMapAndMainRunwayOfTheChosenAirport()
    Dim wFrm As AptCndrX.Frm = MainForm()
    Dim wDlg As AptCndrX.Frm_PPro = AptCndrX.My.MyProject.Forms.Frm_PPro
    Gl_FlProCharge = 0
    WhenShown(wDlg, Sub()
                      CallPrivate(wDlg, "Cmd_Ok_Click", wDlg.Cmd_Ok, EventArgs.Empty)
                      CallPrivate(wDlg, "Cmd_Cancel_Click", wDlg.Cmd_Cancel, EventArgs.Empty)
                    End Sub)
    Dim wBoxes As List(Of String) = WithMessageBoxes(Sub() CallPrivate(wFrm, "Cmd_New_Click", wFrm.Cmd_New, EventArgs.Empty))
    Assert.Equal(1, wBoxes.Count)
    Assert.Contains("(9)", wBoxes(0))
    Assert.Equal(0, Gl_FlProCharge)

    Dim wPro As String = NewProject(wFrm)
    ' The list holds the two whole records; the 10 trailing bytes are skipped.
    Assert.Equal(2, wDlg.LBox_Airport.Items.Count)
    Assert.Equal("Otherfield", wDlg.LBox_Airport.Items(1))
    Assert.Equal(1, Gl_FlProCharge)
    Assert.Equal("Testfield", Gl_Pro_Airport)
    Assert.EndsWith(wPro, wFrm.Text)
    Assert.Equal(1, Sais_JMaxRt)
    Dim wPiste As st_S_Piste = Gl_TbPiste(Sais_TbRt(1).PtrDescr)
    Assert.Equal(40.0, CDbl(wPiste.Longueur))
    Assert.Equal(6.0, CDbl(wPiste.Largeur))
    Assert.Equal(90.0, CDbl(wPiste.Dir))
    ' The shown bitmap is 32-bit, which Mono's PictureBox draws.
    Assert.Same(Gl_Bitmap_PicMod, wFrm.Pic.Image)
    Assert.Equal(PixelFormat.Format32bppRgb, wFrm.Pic.Image.PixelFormat)

    NewProject(wFrm, 1, False)
    Assert.Null(mStaleClick)
    Assert.True(File.Exists(Path.Combine(mRoots(mRoots.Count - 1), "Sim", "Landscapes", "Alps", "World", "Textures", "Pistes1.dds")))
    Assert.Equal("Otherfield", Gl_Pro_Airport)
    Assert.Equal(180.0, CDbl(Gl_TbPiste(Sais_TbRt(1).PtrDescr).Dir))
  End Sub

  <Fact>
  Public Sub ProjectParametersRoutesAndGeoreferencingSurviveSaveAndLoad()
    Dim wFrm As AptCndrX.Frm = MainForm()
    Dim wPro As String = NewProject(wFrm)
    Dim wDlg As AptCndrX.Frm_PPro = AptCndrX.My.MyProject.Forms.Frm_PPro
    ' Parameters > Project: the centre column becomes 25, then Check and OK.
    WhenShown(wDlg, Sub()
                      wDlg.XCenterTrack.Text = "25"
                      CallPrivate(wDlg, "XCenterTrack_Validating", Nothing, New System.ComponentModel.CancelEventArgs())
                      CallPrivate(wDlg, "Cmd_check_Click", wDlg.Cmd_check, EventArgs.Empty)
                      CallPrivate(wDlg, "Cmd_Ok_Click", wDlg.Cmd_Ok, EventArgs.Empty)
                    End Sub)
    CallPrivate(wFrm, "Mnu_Param_File_Click", wFrm.Mnu_Param_File, EventArgs.Empty)
    Assert.Equal(25.0, CDbl(Gl_Pro_XCenterTrack))
    Dim wUtmX As Double = Gl_Pro_UTMxOrig
    Dim wUtmY As Double = Gl_Pro_UTMyOrig
    Dim wPts As Integer = Sais_TbRt(1).NbPts
    Dim wX As Double = Sais_TbRtPt(Sais_TbRt(1).PtrDeb).X

    PInit_Save(0, "")
    Gl_Pro_XCenterTrack = 0 : Gl_Pro_UTMxOrig = 0 : Sais_JMaxRt = 0
    PInit_Load(wPro)

    Assert.Equal(0, Gl_ErrLoad)
    Assert.Equal(25.0, CDbl(Gl_Pro_XCenterTrack))
    Assert.Equal(wUtmX, Gl_Pro_UTMxOrig, 3)
    Assert.Equal(wUtmY, Gl_Pro_UTMyOrig, 3)
    Assert.Equal("Testfield", Gl_Pro_Airport)
    Assert.Equal(1, Sais_JMaxRt)
    Assert.Equal(wPts, Sais_TbRt(1).NbPts)
    Assert.Equal(wX, Sais_TbRtPt(Sais_TbRt(1).PtrDeb).X, 3)
    Assert.Equal(40.0, CDbl(Gl_TbPiste(Sais_TbRt(1).PtrDescr).Longueur))
  End Sub

  <Fact>
  Public Sub OpenLoadsTheProjectAndKeepsABackup()
    Dim wFrm As AptCndrX.Frm = MainForm()
    Dim wPro As String = NewProject(wFrm)
    PInit_Save(0, "")
    Gl_FlProCharge = 0
    Sais_JMaxRt = 0
    ' What File > Open runs after its file dialog.
    PInit_EndLoad(wPro)
    Assert.Equal(1, Gl_FlProCharge)
    Assert.True(File.Exists(Path.ChangeExtension(wPro, "bak")))
    Assert.Equal("AptCndrX V5.0.0 13/03/2010  " & wPro, wFrm.Text)
    Assert.Equal(1, Sais_JMaxRt)
    Assert.Equal(wPro, wFrm.Mnu_File_Prec1.Text)
    Assert.Equal(PixelFormat.Format32bppRgb, wFrm.Pic.Image.PixelFormat)
  End Sub

  <Fact>
  Public Sub RecentFileEntryReopensTheProject()
    Dim wFrm As AptCndrX.Frm = MainForm()
    Dim wPro As String = NewProject(wFrm)
    PInit_Save(0, "")
    Gl_FlProCharge = 0
    wFrm.Click_mnu_File_Prec(wFrm.Mnu_File_Prec1.Text)
    Assert.Equal(1, Gl_FlProCharge)
    Assert.Equal(wPro, Gl_Pro_NomProjet)
    Assert.Equal(1, Sais_JMaxRt)
  End Sub

  ' A recent entry whose file is gone gives error 33 and leaves the list.
  <Fact>
  Public Sub RecentEntryOfAMissingFileGivesError33AndLeavesTheList()
    Dim wFrm As AptCndrX.Frm = MainForm()
    Dim wPro As String = NewProject(wFrm)
    Gl_FlProCharge = 0
    Dim wTexts As List(Of String) = WithMessageBoxes(Sub() wFrm.Click_mnu_File_Prec(wPro))
    Assert.Contains(wTexts, Function(t) t.Contains("(33)"))
    Assert.NotEqual(wPro, Gl_FilesPrecMnu(1))
    Assert.Equal(0, Gl_FlProCharge)
  End Sub

  ' Save as under the project's own name is refused; Cancel at the save prompt of Close or of the
  ' window's closing keeps the project; Reinit after Yes empties the routes in memory.
  <Fact>
  Public Sub SaveAsSameNameCloseQuitCancelAndReinit()
    Dim wFrm As AptCndrX.Frm = MainForm()
    Dim wPro As String = NewProject(wFrm)
    Dim wTexts As List(Of String) = WithMessageBoxes(Sub() PInit_Save(1, wPro))
    Assert.Contains(wTexts, Function(t) t.Contains("(14)"))
    Assert.False(File.Exists(wPro))

    WithMessageBoxes(Sub() CallPrivate(wFrm, "Mnu_File_Close_Click", Nothing, EventArgs.Empty), DialogResult.Cancel)
    Assert.Equal(1, Gl_FlProCharge)
    Dim wClosing As New FormClosingEventArgs(CloseReason.UserClosing, False)
    WithMessageBoxes(Sub() CallPrivate(wFrm, "Frm_FormClosing", wFrm, wClosing), DialogResult.Cancel)
    Assert.True(wClosing.Cancel)
    Assert.Equal(1, Gl_FlProCharge)

    WithMessageBoxes(Sub() CallPrivate(wFrm, "Mnu_Reinit_Click", Nothing, EventArgs.Empty), DialogResult.Yes)
    Assert.Equal(0, Sais_JMaxRt)
    Assert.Equal(1, Gl_FlProCharge)
  End Sub

  ' A folder given on the command line is dropped; a project file is loaded at start.
  <Fact>
  Public Sub CommandLineLoadsAProjectFileAndDropsAFolder()
    Dim wFrm As AptCndrX.Frm = MainForm()
    Dim wPro As String = NewProject(wFrm)
    PInit_Save(0, "")

    Gl_LigCommand = Path.GetDirectoryName(wPro)
    CallPrivate(wFrm, "Frm_Load", wFrm, EventArgs.Empty)
    Assert.Equal("", Gl_LigCommand)
    Assert.Equal(0, Gl_FlProCharge)

    Gl_LigCommand = wPro
    CallPrivate(wFrm, "Frm_Load", wFrm, EventArgs.Empty)
    Assert.Equal(1, Gl_FlProCharge)
    Assert.Equal(wPro, Gl_Pro_NomProjet)
    Assert.Equal(1, Sais_JMaxRt)
    Gl_LigCommand = ""
  End Sub

  <Fact>
  Public Sub GeneralParametersWriteLanguageAndFirstRunFlag()
    MainForm()
    Dim wDlg As New AptCndrX.FrmG
    Gl_Ini_Fl1Fois = 0
    wDlg.Opt_Fr.Checked = True
    CallPrivate(wDlg, "Cmd_Ok_Click", wDlg.Cmd_Ok, EventArgs.Empty)
    Assert.Equal(1, CInt(Gl_Ini_Fl1Fois))
    Assert.Equal("FR", IniReadValue("AptCndrX", "Language", "", Base_ini))
    Assert.Equal("1", IniReadValue("AptCndrX", "Fl1Fois", "", Base_ini))
    wDlg.Opt_Anglais.Checked = True
    CallPrivate(wDlg, "Cmd_Ok_Click", wDlg.Cmd_Ok, EventArgs.Empty)
    Assert.Equal("US", IniReadValue("AptCndrX", "Language", "", Base_ini))
  End Sub

  ' Centre mode: the corners are the map's first and last pixels, and the centre pixel maps back
  ' to the centre's latitude and longitude, south of the equator too, where the origin's zone
  ' letter is a southern one.
  <Fact>
  Public Sub CentreModeGeoreferencingPutsTheCentrePixelAtTheCentrePosition()
    Gl_Tmp_Pro_Chk_CenterCadrage = True
    Gl_Tmp_Pro_LargeurBmpIn = 400 : Gl_Tmp_Pro_HauteurBmpIn = 300
    Gl_Tmp_Pro_XCenterTrack = 200 : Gl_Tmp_Pro_YCenterTrack = 150
    Gl_Tmp_Pro_LatDecCenterTrack = 46.5 : Gl_Tmp_Pro_LonDecCenterTrack = 7.5
    Gl_Tmp_Pro_LatMparPixel = 2 : Gl_Tmp_Pro_LonMparPixel = 2
    Assert.True(Com_CalcDimBmp_Center())
    Assert.Equal("32N", Gl_Tmp_Pro_UTMzoneOrig)
    Assert.Equal(399.0, CDbl(Gl_Tmp_Pro_XptEst))
    Assert.Equal(299.0, CDbl(Gl_Tmp_Pro_YptEst))
    Assert.True(Gl_Tmp_Pro_LatDecPtOuest > 46.5 And Gl_Tmp_Pro_LonDecPtOuest < 7.5)
    Assert.True(Gl_Tmp_Pro_LatDecPtEst < 46.5 And Gl_Tmp_Pro_LonDecPtEst > 7.5)
    Dim wLat, wLon As Double
    Sp_LatLonRefPixel(200, 150, Gl_Tmp_Pro_UTMxOrig, Gl_Tmp_Pro_UTMyOrig, Gl_Tmp_Pro_UTMzoneOrig, Gl_Tmp_Pro_HauteurBmpIn, Gl_Tmp_Pro_LatMparPixel, Gl_Tmp_Pro_LonMparPixel, wLat, wLon)
    Assert.Equal(46.5, wLat, 6)
    Assert.Equal(7.5, wLon, 6)

    Gl_Tmp_Pro_LatDecCenterTrack = -33.9 : Gl_Tmp_Pro_LonDecCenterTrack = 18.4
    Assert.True(Com_CalcDimBmp_Center())
    Assert.Equal("34M", Gl_Tmp_Pro_UTMzoneOrig)
    Assert.True(Gl_Tmp_Pro_LatDecPtOuest > -33.9 And Gl_Tmp_Pro_LatDecPtEst < -33.9)
    Sp_LatLonRefPixel(200, 150, Gl_Tmp_Pro_UTMxOrig, Gl_Tmp_Pro_UTMyOrig, Gl_Tmp_Pro_UTMzoneOrig, Gl_Tmp_Pro_HauteurBmpIn, Gl_Tmp_Pro_LatMparPixel, Gl_Tmp_Pro_LonMparPixel, wLat, wLon)
    Assert.Equal(-33.9, wLat, 6)
    Assert.Equal(18.4, wLon, 6)
  End Sub

  <Fact>
  Public Sub StatusLabelsShowPixelPositionAndMetres()
    Dim wFrm As AptCndrX.Frm = MainForm()
    NewProject(wFrm)
    Dim wX, wY As Double
    Psais_Pix_Ref_Vers_Pic(20, 15, wX, wY)
    CallPrivate(wFrm, "Pic_MouseMove", wFrm.Pic, New MouseEventArgs(MouseButtons.None, 0, CInt(wX), CInt(wY), 0))
    Assert.Equal("Mouse 20x15", wFrm.L_MouseBmp.Text)
    Assert.Matches("^N46:[0-9]{2}:[0-9]{2}\.[0-9]{4}$", wFrm.L_Lat.Text)
    Assert.Matches("^E007:[0-9]{2}:[0-9]{2}\.[0-9]{4}$", wFrm.L_Lon.Text)
    Assert.Equal(46.5, Val(Mid(wFrm.L_LatDec.Text, 5)), 5)
    Assert.Equal(7.5, Val(Mid(wFrm.L_LonDec.Text, 5)), 5)
    Assert.Equal("X:40", wFrm.L_PosX.Text)
    Assert.Equal("Y:28", wFrm.L_PosY.Text)
  End Sub

End Class
