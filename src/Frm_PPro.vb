' Edits a scenery project's settings in a dialog. The settings are the project file, the source
' map bitmap, a map calibration, the output folder, and a reference airport read from a binary
' .apt file. The calibration uses either a centre point plus the LonMparPixel and LatMparPixel
' values, or two west/east points. On load each global Gl_Pro_ value is copied into a Gl_Tmp_
' twin, and the fields, file dialogs and list only change those copies, so no Gl_Pro_ value moves
' unless OK succeeds; the runway data in Gl_Piste_Apt and Gl_Piste_Apt_Bl are the exception and
' change directly. Each text field has an Enter handler that selects all, a KeyDown handler where
' Enter validates and Escape reverts, and a Validating handler that parses, range-checks and
' stores the value or holds focus. OK checks completeness when Gl_FlFrm_NewEnCreation is 1, writes
' the Gl_Tmp_ values back, copies textures, saves the folder to the INI file and sets
' Gl_FlOkNewPro.
Imports System.Drawing.Imaging
Imports System.IO

Public Class Frm_PPro
    ''' <summary>
    ''' Airport records loaded from the .apt file, one per whole 72-byte record and in file order;
    ''' index j matches the list box position because both are filled in the same loop.
    ''' </summary>
    Dim G_TbApt() As st_Airport
    ''' <summary>
    ''' Binary image of the 28 bytes read from each .apt record's data block: three 4-byte Singles
    ''' then four 4-byte Integers. FileGet fills the fields in declaration order, so reordering or
    ''' retyping one shifts every value read after it.
    ''' </summary>
    Structure st_Aptlecture
        Dim Lat As Single
        Dim Lon As Single
        Dim Altitude As Single
        Dim Dir As Integer
        Dim LgPiste As Integer
        Dim LargPiste As Integer
        Dim FlAsphalt As Integer
    End Structure
    ''' <summary>
    ''' Number of records in G_TbApt; zero means no list is loaded, and LBox_Airport_Click refuses
    ''' to search then.
    ''' </summary>
    Dim G_NbApt As Integer

    ''' <summary>
    ''' Lets the user name a new project file. CheckFileExists is off so a name that does not exist
    ''' yet can be typed; an existing file is refused with error 1 and the dialog reopens through
    ''' TestFic, so the loop ends only on a new name or on Cancel, which changes nothing.
    ''' </summary>
    Private Sub Cmd_Next_Projet_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cmd_Next_Projet.Click
        Dim Dir As String
        Dim Nom As String
        Dim NumeroErreur As Byte

        Dir = ""
        Nom = ""
        NumeroErreur = 0

TestFic:
        If Gl_Ini_Language = "US" Then
            CMopen.Title = "Project Name"
        Else
            CMopen.Title = "Nom du projet"
        End If
        ' Reopens the dialog on the previously chosen project; S_DegDirFic splits the stored full
        ' path into the folder and file name the dialog needs, returning them through Dir and Nom.
        If Gl_Tmp_Pro_NomProjet <> "" Then
            Call S_DegDirFic(Gl_Tmp_Pro_NomProjet, Dir, Nom, NumeroErreur)
            CMopen.InitialDirectory = Dir
            CMopen.FileName = Nom
        Else
            ' With no earlier choice the dialog starts in Base_Path with an empty name.
            CMopen.InitialDirectory = Base_Path
            CMopen.FileName = ""
        End If

        CMopen.CheckFileExists = False
        CMopen.Filter = "Projet (*.CdX)|*.CDX"
        CMopen.FilterIndex = 1


        If CMopen.ShowDialog = Windows.Forms.DialogResult.OK Then
            'verifie si fichier existe
            If File.Exists(CMopen.FileName) = True Then
                Gl_ResFicerr = AffErreur(1) ' fichier erreur
                GoTo TestFic
            End If
            ' Only the Gl_Tmp_ copy changes here; Gl_Pro_NomProjet is set by OK, and only in
            ' new-creation mode.
            NomProjet.Text = CMopen.FileName
            Gl_Tmp_Pro_NomProjet = CMopen.FileName
            ' 'positionne l'indicateur de modif fichier
            Gl_Saisie_Projet_Done = 1

        End If

    End Sub

    ''' <summary>
    ''' Picks the source map image and records its pixel size. The file is loaded as a Bitmap to
    ''' test it: a load failure or any pixel format other than 24-bit RGB gives error 36 and reopens
    ''' the dialog, so only a readable 24-bit image is accepted, while Cancel keeps the previous
    ''' map.
    ''' </summary>
    Private Sub Cmd_Next_Carte_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cmd_Next_Carte.Click
        Dim bRetour As Boolean
        Dim Dir As String
        Dim Nom As String
        Dim NumeroErreur As Byte
        Dim TBmp As Bitmap = Nothing


        Dir = ""
        Nom = ""
        NumeroErreur = 0

TestFic:
        If Gl_Ini_Language = "US" Then
            CMopen.Title = "Map"
        Else
            CMopen.Title = "Carte"
        End If

        If Gl_Tmp_Pro_Carte <> "" Then
            Call S_DegDirFic(Gl_Tmp_Pro_Carte, Dir, Nom, NumeroErreur)
            CMopen.InitialDirectory = Dir
            CMopen.FileName = Nom
        Else
            CMopen.InitialDirectory = Base_Path
            CMopen.FileName = ""
        End If

        ' Unlike the project dialog, the map file must already exist.
        CMopen.CheckFileExists = True
        CMopen.Filter = "BMP (*.Bmp)|*.Bmp|JPEG|*.jpg|Tous ?|*.*"
        CMopen.FilterIndex = 1

        If CMopen.ShowDialog = Windows.Forms.DialogResult.OK Then
            Try
                bRetour = True
                ' Any exception from the constructor, such as a file that is not an image, becomes
                ' bRetour False instead of propagating.
                TBmp = New Bitmap(CMopen.FileName)
            Catch ex As Exception
                bRetour = False
            End Try
            If bRetour Then
                If Not TBmp.PixelFormat = PixelFormat.Format24bppRgb Then
                    bRetour = False
                End If
            End If
            If bRetour = False Then
                ' TBmp is still Nothing when the constructor failed, hence the test before
                ' Dispose.
                If TBmp IsNot Nothing Then TBmp.Dispose()
                Gl_ResFicerr = AffErreur(36) ' n'est pas compatible Bmp 24Bit
                GoTo TestFic
            End If

            'modifie l'affichage
            Carte.Text() = CMopen.FileName
            ' 'positionne les dimensions carte


            Gl_Tmp_Pro_LargeurBmpIn = TBmp.Width
            ' These sizes bound the pixel fields: X values must be below the width and Y values
            ' below the height, so a 2048x1536 map allows X from 0 to 2047 and Y from 0 to 1535.
            Gl_Tmp_Pro_HauteurBmpIn = TBmp.Height


            Gl_Tmp_Pro_Carte = Carte.Text

            L_DimCarte.Text = "Sizes: " & Gl_Tmp_Pro_LargeurBmpIn.ToString & "x" & Gl_Tmp_Pro_HauteurBmpIn.ToString

            'positionne l'indicateur de modif fichier
            Gl_Saisie_Carte_Done = 1

            ' The image was needed only for its format and size, so it is released at once, which
            ' also frees the lock a Bitmap keeps on its source file.
            TBmp.Dispose()

        End If
    End Sub

    ''' <summary>
    ''' The airport table and its count are released on close; they are rebuilt from the file each
    ''' time the list is loaded.
    ''' </summary>
    Private Sub Frm_PPro_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing
        G_TbApt = Nothing
        G_NbApt = 0
    End Sub

    ''' <summary>
    ''' Mono's Close checks every field, the greyed ones holding -1 too, and shows their messages. On
    ''' Windows a closing form checks only the focused field, which after a click on OK or Cancel is
    ''' the button, the field left having been checked as the focus moved.
    ''' </summary>
    Public Overrides Function ValidateChildren() As Boolean
        Return True
    End Function

    ''' <summary>
    ''' Prepares the working copies. In new-creation mode every project value is reset: pixel
    ''' positions and the MparPixel values become -1 and coordinates become 0, which are the values
    ''' Cmd_Ok_Click treats as not entered, and the centre-point method is chosen. Otherwise the
    ''' project and map frames are locked, every input flag counts as done, and the calibration
    ''' frames follow the saved method. Both paths then copy Gl_Pro_ into Gl_Tmp_ and fill the
    ''' controls.
    ''' </summary>
    Private Sub Frm_PPro_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Call PInit_AffLang_Frm_PPRO()
        ' Gl_Pro_Inihibit_Click stays at 1 while the controls are being filled and returns to 0 at
        ' the end of the load.
        Gl_Pro_Inihibit_Click = 1
        If Gl_FlFrm_NewEnCreation = 1 Then
            Gl_Pro_NomProjet = ""
            Gl_Pro_Carte = ""
            Gl_Pro_Dir_Compilation = ""
            Gl_Pro_Airport = ""
            Gl_Pro_Airport_Dir = 0
            Gl_Saisie_Projet_Done = 0
            Gl_Saisie_Carte_Done = 0
            Gl_Saisie_CenterTrack_Done = 0
            Gl_Saisie_CoordMapDone = 0

            Gl_Pro_LargeurBmpIn = 0
            Gl_Pro_HauteurBmpIn = 0

            Gl_Pro_Chk_CenterCadrage = True
            Fram_2ptsCadrage.Enabled = False
            Fram_CenterCadrage.Enabled = True

            Gl_Pro_XCenterTrack = -1
            Gl_Pro_YCenterTrack = -1
            Gl_Pro_LonDecCenterTrack = 0
            Gl_Pro_LatDecCenterTrack = 0
            Gl_Pro_LonMparPixel = -1
            Gl_Pro_LatMparPixel = -1

            Gl_Pro_LonDecPtOuest = 0
            Gl_Pro_LatDecPtOuest = 0
            Gl_Pro_LonDecPtEst = 0
            Gl_Pro_LatDecPtEst = 0
            Gl_Pro_XptOuest = -1
            Gl_Pro_YptOuest = -1
            Gl_Pro_XptEst = -1
            Gl_Pro_YptEst = -1

            Gl_Pro_UTMxOrig = 0
            Gl_Pro_UTMyOrig = 0
            Gl_Pro_UTMzoneOrig = ""

            Fram_ParmDeb.Enabled = True
            Fram_Carte.Enabled = True
            Fram_Cadrage.Enabled = True
        Else
            ' An existing project keeps its project file and map, so their flags read as already
            ' entered and their frames are disabled; only the calibration frame stays editable.
            Gl_Saisie_Projet_Done = 1
            Gl_Saisie_Carte_Done = 1
            Gl_Saisie_CenterTrack_Done = 1
            Gl_Saisie_CoordMapDone = 1
            Fram_ParmDeb.Enabled = False
            Fram_Carte.Enabled = False
            Fram_Cadrage.Enabled = True
            If Gl_Pro_Chk_CenterCadrage Then
                Fram_2ptsCadrage.Enabled = False
                Fram_CenterCadrage.Enabled = True
            Else
                Fram_2ptsCadrage.Enabled = True
                Fram_CenterCadrage.Enabled = False
            End If
        End If

        ' The frames were set explicitly above because assigning Checked in code does not raise
        ' the Click handler that normally switches them.
        Chk_CenterCadrage.Checked = Gl_Pro_Chk_CenterCadrage

        ' Gestion de Base
        Gl_Tmp_Pro_NomProjet = Gl_Pro_NomProjet
        ' From here every edit goes to the Gl_Tmp_ copies, and in this form only Cmd_Ok_Click
        ' writes them back, so closing any other way leaves the Gl_Pro_ values as they were.
        Gl_Tmp_Pro_Carte = Gl_Pro_Carte
        Gl_Tmp_Pro_Dir_Compilation = Gl_Pro_Dir_Compilation
        Gl_Tmp_Pro_Airport = Gl_Pro_Airport
        Gl_Tmp_Pro_Airport_Dir = Gl_Pro_Airport_Dir
        Gl_Tmp_Ini_Dir_Condor = Gl_Ini_Dir_Condor
        Gl_Tmp_Pro_LargeurBmpIn = Gl_Pro_LargeurBmpIn
        Gl_Tmp_Pro_HauteurBmpIn = Gl_Pro_HauteurBmpIn
        Gl_Tmp_Pro_Chk_CenterCadrage = Gl_Pro_Chk_CenterCadrage
        Gl_Tmp_Pro_XCenterTrack = Gl_Pro_XCenterTrack
        Gl_Tmp_Pro_YCenterTrack = Gl_Pro_YCenterTrack

        Gl_Tmp_Pro_LonDecCenterTrack = Gl_Pro_LonDecCenterTrack
        Gl_Tmp_Pro_LatDecCenterTrack = Gl_Pro_LatDecCenterTrack
        Gl_Tmp_Pro_LonMparPixel = Gl_Pro_LonMparPixel
        Gl_Tmp_Pro_LatMparPixel = Gl_Pro_LatMparPixel

        Gl_Tmp_Pro_LonDecPtOuest = Gl_Pro_LonDecPtOuest
        Gl_Tmp_Pro_LatDecPtOuest = Gl_Pro_LatDecPtOuest
        Gl_Tmp_Pro_LonDecPtEst = Gl_Pro_LonDecPtEst
        Gl_Tmp_Pro_LatDecPtEst = Gl_Pro_LatDecPtEst

        Gl_Tmp_Pro_XptOuest = Gl_Pro_XptOuest
        Gl_Tmp_Pro_YptOuest = Gl_Pro_YptOuest
        Gl_Tmp_Pro_XptEst = Gl_Pro_XptEst
        Gl_Tmp_Pro_YptEst = Gl_Pro_YptEst

        Gl_Tmp_Pro_UTMxOrig = Gl_Pro_UTMxOrig
        Gl_Tmp_Pro_UTMyOrig = Gl_Pro_UTMyOrig
        Gl_Tmp_Pro_UTMzoneOrig = Gl_Pro_UTMzoneOrig

        ' 'Affichage
        NomProjet.Text = Gl_Tmp_Pro_NomProjet
        Carte.Text = Gl_Tmp_Pro_Carte
        ' A width of 0 means no map is known yet, so the size label keeps its designer text.
        If Gl_Tmp_Pro_LargeurBmpIn <> 0 Then _
            L_DimCarte.Text = PTrim_CStr(Gl_Tmp_Pro_LargeurBmpIn) & "x" & PTrim_CStr(Gl_Tmp_Pro_HauteurBmpIn)
        L_Dir_Compilation.Text = Gl_Tmp_Pro_Dir_Compilation

        XCenterTrack.Text = PTrim_CStr(Gl_Tmp_Pro_XCenterTrack)
        YCenterTrack.Text = PTrim_CStr(Gl_Tmp_Pro_YCenterTrack)
        LonDecCenterTrack.Text = PTrim_CStr(Gl_Tmp_Pro_LonDecCenterTrack)
        LatDecCenterTrack.Text = PTrim_CStr(Gl_Tmp_Pro_LatDecCenterTrack)
        L_LonCenterTrack.Text = Com_TrStrLon(Gl_Tmp_Pro_LonDecCenterTrack)
        L_LatCenterTrack.Text = Com_TrStrLat(Gl_Tmp_Pro_LatDecCenterTrack)

        LonMparPixel.Text = PTrim_CStr(Gl_Tmp_Pro_LonMparPixel)
        LatMparPixel.Text = PTrim_CStr(Gl_Tmp_Pro_LatMparPixel)

        LonDecPtOuest.Text = PTrim_CStr(Gl_Tmp_Pro_LonDecPtOuest)
        LatDecPtOuest.Text = PTrim_CStr(Gl_Tmp_Pro_LatDecPtOuest)
        LonDecPtEst.Text = PTrim_CStr(Gl_Tmp_Pro_LonDecPtEst)
        LatDecPtEst.Text = PTrim_CStr(Gl_Tmp_Pro_LatDecPtEst)
        L_LonPtOuest.Text = Com_TrStrLon(Gl_Tmp_Pro_LonDecPtOuest)
        L_LatPtOuest.Text = Com_TrStrLat(Gl_Tmp_Pro_LatDecPtOuest)
        L_LonPtEst.Text = Com_TrStrLon(Gl_Tmp_Pro_LonDecPtEst)
        L_LatPtEst.Text = Com_TrStrLat(Gl_Tmp_Pro_LatDecPtEst)

        XptOuest.Text = PTrim_CStr(Gl_Tmp_Pro_XptOuest)
        YptOuest.Text = PTrim_CStr(Gl_Tmp_Pro_YptOuest)
        XptEst.Text = PTrim_CStr(Gl_Tmp_Pro_XptEst)
        YptEst.Text = PTrim_CStr(Gl_Tmp_Pro_YptEst)

        ' The airport list is read from a file inside the output folder, so it is loaded only when
        ' that folder exists.
        If Directory.Exists(Gl_Tmp_Pro_Dir_Compilation) Then
            Call Sp_Pro_Charge_lboxAirport()
        End If

        Gl_Pro_Inihibit_Click = 0
    End Sub

    ''' <summary>
    ''' Accepts the dialog. In new-creation mode it first requires a project, a map, a centre pixel
    ''' and a complete set of values for the active calibration method, and Com_CalcDimBmp_Center
    ''' must then succeed; in both modes the output folder must exist. Any failure reports error 9
    ''' and returns with the form still open and nothing written back.
    ''' </summary>
    Private Sub Cmd_Ok_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cmd_Ok.Click
        Dim ret As Integer
        ' 'port de appli
        If Gl_FlFrm_NewEnCreation = 1 Then
            ' 'test si tout a été saisi en newCreation
            If Gl_Saisie_Projet_Done = 0 Or Gl_Saisie_Carte_Done = 0 Then
                Gl_ResFicerr = AffErreur(9) ' proj ou carte no saisie
                Exit Sub
            End If
            ' The centre pixel is required by both calibration methods; -1 is the not-entered
            ' value set on load.
            If Gl_Tmp_Pro_XCenterTrack = -1 Or Gl_Tmp_Pro_YCenterTrack = -1 Then
                Gl_ResFicerr = AffErreur(9)
                Exit Sub
            End If
            If Gl_Tmp_Pro_Chk_CenterCadrage Then
                ' A coordinate of exactly 0 counts as not entered, so a point on the equator or on
                ' longitude 0 is refused here.
                If Gl_Tmp_Pro_LonDecCenterTrack = 0 Or Gl_Tmp_Pro_LatDecCenterTrack = 0 Then
                    Gl_ResFicerr = AffErreur(9)
                    Exit Sub
                End If
                ' Only -1 counts as missing; 0, which the field validation allows, passes this
                ' test.
                If Gl_Tmp_Pro_LonMparPixel = -1 Or Gl_Tmp_Pro_LatMparPixel = -1 Then
                    Gl_ResFicerr = AffErreur(9)
                    Exit Sub
                End If
            Else
                ' Two-point method: both the west and the east point need a latitude, a longitude
                ' and a pixel position.
                If Gl_Tmp_Pro_LonDecPtOuest = 0 Or Gl_Tmp_Pro_LatDecPtOuest = 0 Then
                    Gl_ResFicerr = AffErreur(9)
                    Exit Sub
                End If
                If Gl_Tmp_Pro_LonDecPtEst = 0 Or Gl_Tmp_Pro_LatDecPtEst = 0 Then
                    Gl_ResFicerr = AffErreur(9)
                    Exit Sub
                End If

                If Gl_Tmp_Pro_XptOuest = -1 Or Gl_Tmp_Pro_YptOuest = -1 Then
                    Gl_ResFicerr = AffErreur(9)
                    Exit Sub
                End If
                If Gl_Tmp_Pro_XptEst = -1 Or Gl_Tmp_Pro_YptEst = -1 Then
                    Gl_ResFicerr = AffErreur(9)
                    Exit Sub
                End If
            End If

            If Com_CalcDimBmp_Center() = False Then
                Gl_ResFicerr = AffErreur(9)
                Exit Sub
            End If
        End If

        'test si repertoire de compilation existe
        If Directory.Exists(Gl_Tmp_Pro_Dir_Compilation) = False Then
            Gl_ResFicerr = AffErreur(9)
            Exit Sub
        End If

        ' Project file, map and map size can only change while creating, so they are written back
        ' only then.
        If Gl_FlFrm_NewEnCreation = 1 Then
            Gl_Pro_NomProjet = Gl_Tmp_Pro_NomProjet
            Gl_Pro_Carte = Gl_Tmp_Pro_Carte
            Gl_Pro_LargeurBmpIn = Gl_Tmp_Pro_LargeurBmpIn
            Gl_Pro_HauteurBmpIn = Gl_Tmp_Pro_HauteurBmpIn
        End If

        Gl_Pro_XCenterTrack = Gl_Tmp_Pro_XCenterTrack
        Gl_Pro_YCenterTrack = Gl_Tmp_Pro_YCenterTrack

        Gl_Pro_LonDecCenterTrack = Gl_Tmp_Pro_LonDecCenterTrack
        Gl_Pro_LatDecCenterTrack = Gl_Tmp_Pro_LatDecCenterTrack
        Gl_Pro_LonDecPtOuest = Gl_Tmp_Pro_LonDecPtOuest
        Gl_Pro_LatDecPtOuest = Gl_Tmp_Pro_LatDecPtOuest
        Gl_Pro_LonDecPtEst = Gl_Tmp_Pro_LonDecPtEst
        Gl_Pro_LatDecPtEst = Gl_Tmp_Pro_LatDecPtEst
        Gl_Pro_Chk_CenterCadrage = Gl_Tmp_Pro_Chk_CenterCadrage

        Gl_Pro_XptOuest = Gl_Tmp_Pro_XptOuest
        Gl_Pro_YptOuest = Gl_Tmp_Pro_YptOuest
        Gl_Pro_XptEst = Gl_Tmp_Pro_XptEst
        Gl_Pro_YptEst = Gl_Tmp_Pro_YptEst

        Gl_Pro_LonMparPixel = Gl_Tmp_Pro_LonMparPixel
        Gl_Pro_LatMparPixel = Gl_Tmp_Pro_LatMparPixel


        ' Nothing in this form edits the UTM origin; these lines carry back the value copied on
        ' load.
        Gl_Pro_UTMxOrig = Gl_Tmp_Pro_UTMxOrig
        Gl_Pro_UTMyOrig = Gl_Tmp_Pro_UTMyOrig
        Gl_Pro_UTMzoneOrig = Gl_Tmp_Pro_UTMzoneOrig

        Gl_Pro_Dir_Compilation = Gl_Tmp_Pro_Dir_Compilation
        Gl_Pro_Airport = Gl_Tmp_Pro_Airport
        Gl_Pro_Airport_Dir = Gl_Tmp_Pro_Airport_Dir

        ' The textures go under Gl_Pro_Dir_Compilation, which is why these copies follow the
        ' write-back above; a texture missing from the resources is skipped and the others still
        ' copy.
        Me.CopyTextureDDS("TreesFS.dds")
        Me.CopyTextureDDS("Lignes1.dds")
        Me.CopyTextureDDS("Pistes1.dds")
        Me.CopyTextureDDS("R_Asphalt1.dds")
        Me.CopyTextureDDS("R_Asphalt2.dds")
        Me.CopyTextureDDS("R_Asphalt3.dds")
        Me.CopyTextureDDS("R_Beton1.dds")
        Me.CopyTextureDDS("R_Beton2.dds")
        Me.CopyTextureDDS("R_Beton3.dds")
        Me.CopyTextureDDS("R_Brick.dds")
        Me.CopyTextureDDS("R_Grass2.dds")
        Me.CopyTextureDDS("R_Gravel.dds")
        Me.CopyTextureDDS("R_Shale.dds")
        Me.CopyTextureDDS("R_Steel.dds")


        ' 'sauve en Ini la Dir_Condor
        Gl_Ini_Dir_Condor = Gl_Tmp_Ini_Dir_Condor
        ' WritePrivateProfileString stores the folder under key Dir_Condor of section AptCndrX in
        ' Base_ini; its return value is kept in ret and not tested.
        ret = WritePrivateProfileString("AptCndrX", "Dir_Condor", Gl_Ini_Dir_Condor, Base_ini)


        ' The runway built by the airport list receives the chosen centre pixel as its bitmap
        ' reference, but only in new-creation mode and only when a runway was fully built.
        If Gl_FlFrm_NewEnCreation <> 0 Then
            If Gl_Piste_Apt_Bl Then
                Gl_Piste_Apt.XBmpRefCenter = Gl_Tmp_Pro_XCenterTrack
                Gl_Piste_Apt.YBmpRefCenter = Gl_Tmp_Pro_YCenterTrack
            End If
        End If


        ' Gl_FlOkNewPro is set to 1 only on this path; Cancel closes without touching it.
        Gl_FlOkNewPro = 1
        Me.Close()

    End Sub

    ''' <summary>
    ''' Copies one texture from the resource Textures_DDS folder into World\Textures of the scenery
    ''' folder. A missing source file is skipped silently. The target folder is created when it is
    ''' missing.
    ''' </summary>
    Private Sub CopyTextureDDS(ByRef TextDDS As String)
        Dim TextSaveF As String
        TextSaveF = Sys_AddSlashDir(Base_Resource) & "Textures_DDS\" & TextDDS
        If System.IO.File.Exists(TextSaveF) Then
            Dim TextSaveT As String = Sys_DelSlashDir(Gl_Pro_Dir_Compilation) & "\World\Textures\" & TextDDS
            ' The old copy is deleted before copying even though Copy is told to overwrite, and
            ' CreateDirectory does nothing when the folder already exists.
            If System.IO.File.Exists(TextSaveT) Then
                System.IO.File.Delete(TextSaveT)
            End If
            System.IO.Directory.CreateDirectory(System.IO.Path.GetDirectoryName(TextSaveT))
            System.IO.File.Copy(TextSaveF, TextSaveT, True)
        End If

    End Sub

    Private Sub Cmd_Cancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cmd_Cancel.Click

        ' Closing here writes none of the Gl_Tmp_ edits back, but runway data already set by the
        ' airport list or the folder button stays as it is.
        Me.Close()
    End Sub

    Private Sub Cmd_Help_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cmd_Help.Click
        Help.ShowHelp(Me, Base_Help)
    End Sub

    ''' <summary>
    ''' Selects the whole text on entry so typing replaces the old value; every numeric field below
    ''' uses the same pattern.
    ''' </summary>
    Private Sub XCenterTrack_Enter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles XCenterTrack.Enter
        XCenterTrack.SelectionStart = 0
        XCenterTrack.SelectionLength = Len(XCenterTrack.Text)
    End Sub

    ''' <summary>
    ''' Enter validates at once and Escape restores the last accepted value. The validation gets a
    ''' fresh CancelEventArgs that is dropped afterwards, so a bad value shows the error but focus
    ''' stays where it is; the real Validating event still checks the field when focus leaves.
    ''' </summary>
    Private Sub XCenterTrack_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles XCenterTrack.KeyDown
        Dim KeyCode As Integer = e.KeyCode
        Dim Shift As Integer = e.KeyData \ &H10000

        Select Case KeyCode
            Case Keys.Enter
                Call XCenterTrack_Validating(Nothing, New System.ComponentModel.CancelEventArgs())
            Case Keys.Escape
                XCenterTrack.Text = PTrim_CStr(Gl_Tmp_Pro_XCenterTrack)
        End Select
    End Sub

    ''' <summary>
    ''' Accepts a pixel column from 0 to width minus 1 and stores it in Gl_Tmp_Pro_XCenterTrack.
    ''' With a 1024-pixel map, 1023 is kept while 1024 gives error 1 with Cancel set, which holds
    ''' focus in the field. With no map loaded the width is 0, the upper bound is -1 and every value
    ''' is refused.
    ''' </summary>
    Private Sub XCenterTrack_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles XCenterTrack.Validating
        XCenterTrack.Text = Trim(XCenterTrack.Text)
        'VΘrifier la saisie

        If IsNumeric(XCenterTrack.Text) Then
            If PVal(XCenterTrack.Text) >= 0 And PVal(XCenterTrack.Text) <= Gl_Tmp_Pro_LargeurBmpIn - 1 Then

                Gl_Tmp_Pro_XCenterTrack = PVal(XCenterTrack.Text)

            Else
                Gl_ResFicerr = AffErreur(1)
                e.Cancel = True
            End If
        Else
            Gl_ResFicerr = AffErreur(1)
            e.Cancel = True
        End If

    End Sub

    Private Sub YCenterTrack_Enter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles YCenterTrack.Enter
        YCenterTrack.SelectionStart = 0
        YCenterTrack.SelectionLength = Len(YCenterTrack.Text)
    End Sub


    ''' <summary>
    ''' Same Enter and Escape behaviour as the X field, applied to the Y value.
    ''' </summary>
    Private Sub YCenterTrack_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles YCenterTrack.KeyDown
        Dim KeyCode As Integer = e.KeyCode
        Dim Shift As Integer = e.KeyData \ &H10000

        Select Case KeyCode
            Case Keys.Enter
                Call YCenterTrack_Validating(Nothing, New System.ComponentModel.CancelEventArgs())
            Case Keys.Escape
                YCenterTrack.Text = PTrim_CStr(Gl_Tmp_Pro_YCenterTrack)
        End Select
    End Sub

    ''' <summary>
    ''' Same rule on the row: 0 to height minus 1, for example 0 to 767 for a map 768 pixels high.
    ''' </summary>
    Private Sub YCenterTrack_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles YCenterTrack.Validating
        YCenterTrack.Text = Trim(YCenterTrack.Text)
        'VΘrifier la saisie

        If IsNumeric(YCenterTrack.Text) Then
            If PVal(YCenterTrack.Text) >= 0 And PVal(YCenterTrack.Text) <= Gl_Tmp_Pro_HauteurBmpIn - 1 Then

                Gl_Tmp_Pro_YCenterTrack = PVal(YCenterTrack.Text)

            Else
                Gl_ResFicerr = AffErreur(1)
                e.Cancel = True
            End If
        Else
            Gl_ResFicerr = AffErreur(1)
            e.Cancel = True
        End If

    End Sub

    Private Sub LonDecCenterTrack_Enter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles LonDecCenterTrack.Enter
        LonDecCenterTrack.SelectionStart = 0
        LonDecCenterTrack.SelectionLength = Len(LonDecCenterTrack.Text)
    End Sub

    Private Sub LonDecCenterTrack_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles LonDecCenterTrack.KeyDown
        Dim KeyCode As Integer = e.KeyCode
        Dim Shift As Integer = e.KeyData \ &H10000

        Select Case KeyCode
            Case Keys.Enter
                Call LonDecCenterTrack_Validating(Nothing, New System.ComponentModel.CancelEventArgs())
            Case Keys.Escape
                LonDecCenterTrack.Text = PTrim_CStr(Gl_Tmp_Pro_LonDecCenterTrack)
        End Select
    End Sub

    ''' <summary>
    ''' Accepts a longitude in two ways. Numeric text from -180 to 180 is stored as is and shown
    ''' formatted by Com_TrStrLon. Other text goes to SysFs_Conv_Saisie_Lon, where a return code of
    ''' 0 means lonRetour holds the converted value. Numeric text outside the range does not try the
    ''' converter; it falls through to error 1 like a failed conversion, and only that error path
    ''' cancels the focus change.
    ''' </summary>
    Private Sub LonDecCenterTrack_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles LonDecCenterTrack.Validating
        Dim ret As Integer
        Dim lonRetour As Double
        LonDecCenterTrack.Text = Trim(LonDecCenterTrack.Text)
        'VΘrifier la saisie
        If IsNumeric(LonDecCenterTrack.Text) Then
            If PVal(LonDecCenterTrack.Text) >= -180 And PVal(LonDecCenterTrack.Text) <= 180 Then
                Gl_Tmp_Pro_LonDecCenterTrack = PVal(LonDecCenterTrack.Text)
                L_LonCenterTrack.Text = Com_TrStrLon(Gl_Tmp_Pro_LonDecCenterTrack)
                Exit Sub
            End If
        Else
            SysFs_Conv_Saisie_Lon(LonDecCenterTrack.Text, lonRetour, ret)
            If ret = 0 Then
                Gl_Tmp_Pro_LonDecCenterTrack = lonRetour
                ' In this branch the label gets the plain number from PTrim_CStr rather than the
                ' Com_TrStrLon form.
                L_LonCenterTrack.Text = PTrim_CStr(Gl_Tmp_Pro_LonDecCenterTrack)
                Exit Sub
            End If
        End If
        Gl_ResFicerr = AffErreur(1)
        e.Cancel = True
    End Sub


    Private Sub LatDecCenterTrack_Enter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles LatDecCenterTrack.Enter
        LatDecCenterTrack.SelectionStart = 0
        LatDecCenterTrack.SelectionLength = Len(LatDecCenterTrack.Text)
    End Sub


    Private Sub LatDecCenterTrack_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles LatDecCenterTrack.KeyDown
        Dim KeyCode As Integer = e.KeyCode
        Dim Shift As Integer = e.KeyData \ &H10000

        Select Case KeyCode
            Case Keys.Enter
                Call LatDecCenterTrack_Validating(Nothing, New System.ComponentModel.CancelEventArgs())
            Case Keys.Escape
                LatDecCenterTrack.Text = PTrim_CStr(Gl_Tmp_Pro_LatDecCenterTrack)
        End Select
    End Sub

    ''' <summary>
    ''' Latitude version of the same two-step rule: numeric text from -90 to 90 is stored directly,
    ''' and other text goes through SysFS_Conv_Saisie_Lat, with return code 0 meaning success. The
    ''' variable named lonRetour carries the latitude here.
    ''' </summary>
    Private Sub LatDecCenterTrack_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles LatDecCenterTrack.Validating
        Dim ret As Integer
        Dim lonRetour As Double
        'VΘrifier la saisie
        If IsNumeric(LatDecCenterTrack.Text) Then
            If PVal(LatDecCenterTrack.Text) >= -90 And PVal(LatDecCenterTrack.Text) <= 90 Then

                Gl_Tmp_Pro_LatDecCenterTrack = PVal(LatDecCenterTrack.Text)
                L_LatCenterTrack.Text = Com_TrStrLat(Gl_Tmp_Pro_LatDecCenterTrack)
                Exit Sub
            End If
        Else
            SysFS_Conv_Saisie_Lat(LatDecCenterTrack.Text, lonRetour, ret)
            If ret = 0 Then
                Gl_Tmp_Pro_LatDecCenterTrack = lonRetour
                L_LatCenterTrack.Text = PTrim_CStr(Gl_Tmp_Pro_LatDecCenterTrack)
                Exit Sub
            End If
        End If
        Gl_ResFicerr = AffErreur(1)
        e.Cancel = True

    End Sub

    Private Sub LonDecPtOuest_Enter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles LonDecPtOuest.Enter
        LonDecPtOuest.SelectionStart = 0
        LonDecPtOuest.SelectionLength = Len(LonDecPtOuest.Text)
    End Sub

    Private Sub LonDecPtOuest_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles LonDecPtOuest.KeyDown
        Dim KeyCode As Integer = e.KeyCode
        Dim Shift As Integer = e.KeyData \ &H10000

        Select Case KeyCode
            Case Keys.Enter
                Call LonDecPtOuest_Validating(Nothing, New System.ComponentModel.CancelEventArgs())
            Case Keys.Escape
                LonDecPtOuest.Text = PTrim_CStr(Gl_Tmp_Pro_LonDecPtOuest)
        End Select
    End Sub

    ''' <summary>
    ''' West point longitude, under the same rule as the centre longitude: -180 to 180 directly,
    ''' otherwise the converter, otherwise error 1.
    ''' </summary>
    Private Sub LonDecPtOuest_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles LonDecPtOuest.Validating
        Dim ret As Integer
        Dim lonRetour As Double
        'VΘrifier la saisie
        If IsNumeric(LonDecPtOuest.Text) Then
            If PVal(LonDecPtOuest.Text) >= -180 And PVal(LonDecPtOuest.Text) <= 180 Then
                Gl_Tmp_Pro_LonDecPtOuest = PVal(LonDecPtOuest.Text)
                L_LonPtOuest.Text = Com_TrStrLon(Gl_Tmp_Pro_LonDecPtOuest)
                Exit Sub
            End If
        Else
            SysFs_Conv_Saisie_Lon(LonDecPtOuest.Text, lonRetour, ret)
            If ret = 0 Then
                Gl_Tmp_Pro_LonDecPtOuest = lonRetour
                L_LonPtOuest.Text = PTrim_CStr(Gl_Tmp_Pro_LonDecPtOuest)
                Exit Sub
            End If
        End If
        Gl_ResFicerr = AffErreur(1)
        e.Cancel = True
    End Sub


    Private Sub LatDecPtOuest_Enter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles LatDecPtOuest.Enter
        LatDecPtOuest.SelectionStart = 0
        LatDecPtOuest.SelectionLength = Len(LatDecPtOuest.Text)
    End Sub


    Private Sub LatDecPtOuest_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles LatDecPtOuest.KeyDown
        Dim KeyCode As Integer = e.KeyCode
        Dim Shift As Integer = e.KeyData \ &H10000

        Select Case KeyCode
            Case Keys.Enter
                Call LatDecPtOuest_Validating(Nothing, New System.ComponentModel.CancelEventArgs())
            Case Keys.Escape
                LatDecPtOuest.Text = PTrim_CStr(Gl_Tmp_Pro_LatDecPtOuest)
        End Select
    End Sub

    ''' <summary>
    ''' West point latitude, limited to -90 to 90 or converted by SysFS_Conv_Saisie_Lat.
    ''' </summary>
    Private Sub LatDecPtOuest_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles LatDecPtOuest.Validating
        Dim ret As Integer
        Dim lonRetour As Double
        'VΘrifier la saisie
        If IsNumeric(LatDecPtOuest.Text) Then
            If PVal(LatDecPtOuest.Text) >= -90 And PVal(LatDecPtOuest.Text) <= 90 Then

                Gl_Tmp_Pro_LatDecPtOuest = PVal(LatDecPtOuest.Text)
                L_LatPtOuest.Text = Com_TrStrLat(Gl_Tmp_Pro_LatDecPtOuest)
                Exit Sub
            End If
        Else
            SysFS_Conv_Saisie_Lat(LatDecPtOuest.Text, lonRetour, ret)
            If ret = 0 Then
                Gl_Tmp_Pro_LatDecPtOuest = lonRetour
                L_LatPtOuest.Text = PTrim_CStr(Gl_Tmp_Pro_LatDecPtOuest)
                Exit Sub
            End If
        End If
        Gl_ResFicerr = AffErreur(1)
        e.Cancel = True
    End Sub

    Private Sub LonDecPtEst_Enter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles LonDecPtEst.Enter
        LonDecPtEst.SelectionStart = 0
        LonDecPtEst.SelectionLength = Len(LonDecPtEst.Text)
    End Sub


    Private Sub LonDecPtEst_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles LonDecPtEst.KeyDown
        Dim KeyCode As Integer = e.KeyCode
        Dim Shift As Integer = e.KeyData \ &H10000

        Select Case KeyCode
            Case Keys.Enter
                Call LonDecPtEst_Validating(Nothing, New System.ComponentModel.CancelEventArgs())
            Case Keys.Escape
                LonDecPtEst.Text = PTrim_CStr(Gl_Tmp_Pro_LonDecPtEst)
        End Select
    End Sub

    ''' <summary>
    ''' East point longitude under the same rule; this handler does not compare it with the west
    ''' point.
    ''' </summary>
    Private Sub LonDecPtEst_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles LonDecPtEst.Validating
        Dim ret As Integer
        Dim lonRetour As Double
        'VΘrifier la saisie
        If IsNumeric(LonDecPtEst.Text) Then
            If PVal(LonDecPtEst.Text) >= -180 And PVal(LonDecPtEst.Text) <= 180 Then

                Gl_Tmp_Pro_LonDecPtEst = PVal(LonDecPtEst.Text)
                L_LonPtEst.Text = Com_TrStrLon(Gl_Tmp_Pro_LonDecPtEst)
                Exit Sub
            End If
        Else
            SysFs_Conv_Saisie_Lon(LonDecPtEst.Text, lonRetour, ret)
            If ret = 0 Then
                Gl_Tmp_Pro_LonDecPtEst = lonRetour
                L_LonPtEst.Text = PTrim_CStr(Gl_Tmp_Pro_LonDecPtEst)
                Exit Sub
            End If
        End If
        Gl_ResFicerr = AffErreur(1)
        e.Cancel = True
    End Sub

    Private Sub LatDecPtEst_Enter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles LatDecPtEst.Enter
        LatDecPtEst.SelectionStart = 0
        LatDecPtEst.SelectionLength = Len(LatDecPtEst.Text)
    End Sub


    Private Sub LatDecPtEst_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles LatDecPtEst.KeyDown
        Dim KeyCode As Integer = e.KeyCode
        Dim Shift As Integer = e.KeyData \ &H10000

        Select Case KeyCode
            Case Keys.Enter
                Call LatDecPtEst_Validating(Nothing, New System.ComponentModel.CancelEventArgs())
            Case Keys.Escape
                LatDecPtEst.Text = PTrim_CStr(Gl_Tmp_Pro_LatDecPtEst)
        End Select
    End Sub

    ''' <summary>
    ''' East point latitude, under the same rule as the other latitude fields.
    ''' </summary>
    Private Sub LatDecPtEst_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles LatDecPtEst.Validating
        Dim ret As Integer
        Dim lonRetour As Double
        'VΘrifier la saisie
        If IsNumeric(LatDecPtEst.Text) Then
            If PVal(LatDecPtEst.Text) >= -90 And PVal(LatDecPtEst.Text) <= 90 Then

                Gl_Tmp_Pro_LatDecPtEst = PVal(LatDecPtEst.Text)
                L_LatPtEst.Text = Com_TrStrLat(Gl_Tmp_Pro_LatDecPtEst)
                Exit Sub
            End If
        Else
            SysFS_Conv_Saisie_Lat(LatDecPtEst.Text, lonRetour, ret)
            If ret = 0 Then
                Gl_Tmp_Pro_LatDecPtEst = lonRetour
                L_LatPtEst.Text = PTrim_CStr(Gl_Tmp_Pro_LatDecPtEst)
                Exit Sub
            End If
        End If
        Gl_ResFicerr = AffErreur(1)
        e.Cancel = True

    End Sub

    ''' <summary>
    ''' Switches between the centre-point and two-point methods by enabling one frame and disabling
    ''' the other. Values already typed in the disabled frame stay in their Gl_Tmp_ variables, and
    ''' Cmd_Ok_Click checks only the set of the active method.
    ''' </summary>
    Private Sub Chk_CenterCadrage_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Chk_CenterCadrage.Click
        Gl_Tmp_Pro_Chk_CenterCadrage = Chk_CenterCadrage.Checked
        If Gl_Tmp_Pro_Chk_CenterCadrage Then
            Fram_CenterCadrage.Enabled = True
            Fram_2ptsCadrage.Enabled = False
        Else
            Fram_CenterCadrage.Enabled = False
            Fram_2ptsCadrage.Enabled = True
        End If

    End Sub

    Private Sub XptOuest_Enter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles XptOuest.Enter
        XptOuest.SelectionStart = 0
        XptOuest.SelectionLength = Len(XptOuest.Text)
    End Sub


    Private Sub XptOuest_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles XptOuest.KeyDown
        Dim KeyCode As Integer = e.KeyCode
        Dim Shift As Integer = e.KeyData \ &H10000

        Select Case KeyCode
            Case Keys.Enter
                Call XptOuest_Validating(Nothing, New System.ComponentModel.CancelEventArgs())
            Case Keys.Escape
                XptOuest.Text = PTrim_CStr(Gl_Tmp_Pro_XptOuest)
        End Select
    End Sub

    ''' <summary>
    ''' Pixel column of the west point, accepted when 0 or more and below the map width, then
    ''' rounded by CInt to a whole pixel, so 12.4 becomes 12.
    ''' </summary>
    Private Sub XptOuest_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles XptOuest.Validating
        XptOuest.Text = Trim(XptOuest.Text)
        'VΘrifier la saisie
        If IsNumeric(XptOuest.Text) Then
            If PVal(XptOuest.Text) >= 0 And PVal(XptOuest.Text) < Gl_Tmp_Pro_LargeurBmpIn Then

                Gl_Tmp_Pro_XptOuest = CInt(PVal(XptOuest.Text))

            Else
                Gl_ResFicerr = AffErreur(1)
                e.Cancel = True
            End If
        Else
            Gl_ResFicerr = AffErreur(1)
            e.Cancel = True
        End If

    End Sub

    Private Sub YptOuest_Enter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles YptOuest.Enter
        YptOuest.SelectionStart = 0
        YptOuest.SelectionLength = Len(YptOuest.Text)
    End Sub


    Private Sub YptOuest_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles YptOuest.KeyDown
        Dim KeyCode As Integer = e.KeyCode
        Dim Shift As Integer = e.KeyData \ &H10000

        Select Case KeyCode
            Case Keys.Enter
                Call YptOuest_Validating(Nothing, New System.ComponentModel.CancelEventArgs())
            Case Keys.Escape
                YptOuest.Text = PTrim_CStr(Gl_Tmp_Pro_YptOuest)
        End Select
    End Sub

    ''' <summary>
    ''' Pixel row of the west point, bounded by the map height and rounded like the column.
    ''' </summary>
    Private Sub YptOuest_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles YptOuest.Validating
        YptOuest.Text = Trim(YptOuest.Text)
        'VΘrifier la saisie
        If IsNumeric(YptOuest.Text) Then
            If PVal(YptOuest.Text) >= 0 And PVal(YptOuest.Text) < Gl_Tmp_Pro_HauteurBmpIn Then

                Gl_Tmp_Pro_YptOuest = CInt(PVal(YptOuest.Text))

            Else
                Gl_ResFicerr = AffErreur(1)
                e.Cancel = True
            End If
        Else
            Gl_ResFicerr = AffErreur(1)
            e.Cancel = True
        End If

    End Sub

    Private Sub XptEst_Enter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles XptEst.Enter
        XptEst.SelectionStart = 0
        XptEst.SelectionLength = Len(XptEst.Text)
    End Sub


    Private Sub XptEst_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles XptEst.KeyDown
        Dim KeyCode As Integer = e.KeyCode
        Dim Shift As Integer = e.KeyData \ &H10000

        Select Case KeyCode
            Case Keys.Enter
                Call XptEst_Validating(Nothing, New System.ComponentModel.CancelEventArgs())
            Case Keys.Escape
                XptEst.Text = PTrim_CStr(Gl_Tmp_Pro_XptEst)
        End Select
    End Sub

    ''' <summary>
    ''' Pixel column of the east point, under the same test as the west column.
    ''' </summary>
    Private Sub XptEst_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles XptEst.Validating
        XptEst.Text = Trim(XptEst.Text)
        'VΘrifier la saisie
        If IsNumeric(XptEst.Text) Then
            If PVal(XptEst.Text) >= 0 And PVal(XptEst.Text) < Gl_Tmp_Pro_LargeurBmpIn Then

                Gl_Tmp_Pro_XptEst = CInt(PVal(XptEst.Text))

            Else
                Gl_ResFicerr = AffErreur(1)
                e.Cancel = True
            End If
        Else
            Gl_ResFicerr = AffErreur(1)
            e.Cancel = True
        End If

    End Sub

    Private Sub YptEst_Enter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles YptEst.Enter
        YptEst.SelectionStart = 0
        YptEst.SelectionLength = Len(YptEst.Text)
    End Sub


    Private Sub YptEst_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles YptEst.KeyDown
        Dim KeyCode As Integer = e.KeyCode
        Dim Shift As Integer = e.KeyData \ &H10000

        Select Case KeyCode
            Case Keys.Enter
                Call YptEst_Validating(Nothing, New System.ComponentModel.CancelEventArgs())
            Case Keys.Escape
                YptEst.Text = PTrim_CStr(Gl_Tmp_Pro_YptEst)
        End Select
    End Sub

    ''' <summary>
    ''' Pixel row of the east point, bounded by the map height.
    ''' </summary>
    Private Sub YptEst_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles YptEst.Validating
        YptEst.Text = Trim(YptEst.Text)
        'VΘrifier la saisie
        If IsNumeric(YptEst.Text) Then
            If PVal(YptEst.Text) >= 0 And PVal(YptEst.Text) < Gl_Tmp_Pro_HauteurBmpIn Then

                Gl_Tmp_Pro_YptEst = CInt(PVal(YptEst.Text))

            Else
                Gl_ResFicerr = AffErreur(1)
                e.Cancel = True
            End If
        Else
            Gl_ResFicerr = AffErreur(1)
            e.Cancel = True
        End If

    End Sub

    Private Sub LonMparPixel_Enter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles LonMparPixel.Enter
        LonMparPixel.SelectionStart = 0
        LonMparPixel.SelectionLength = Len(LonMparPixel.Text)
    End Sub


    Private Sub LonMparPixel_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles LonMparPixel.KeyDown
        Dim KeyCode As Integer = e.KeyCode
        Dim Shift As Integer = e.KeyData \ &H10000

        Select Case KeyCode
            Case Keys.Enter
                Call LonMparPixel_Validating(Nothing, New System.ComponentModel.CancelEventArgs())
            Case Keys.Escape
                LonMparPixel.Text = PTrim_CStr(Gl_Tmp_Pro_LonMparPixel)
        End Select
    End Sub


    ''' <summary>
    ''' LonMparPixel is accepted from 0 to 30 inclusive. The -1 set on load marks it as missing, and
    ''' Cmd_Ok_Click rejects only that, so an entered 0 passes its check.
    ''' </summary>
    Private Sub LonMparPixel_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles LonMparPixel.Validating
        LonMparPixel.Text = Trim(LonMparPixel.Text)
        'VΘrifier la saisie
        If IsNumeric(LonMparPixel.Text) Then
            If PVal(LonMparPixel.Text) >= 0 And PVal(LonMparPixel.Text) <= 30 Then

                Gl_Tmp_Pro_LonMparPixel = PVal(LonMparPixel.Text)

            Else
                Gl_ResFicerr = AffErreur(1)
                e.Cancel = True
            End If
        Else
            Gl_ResFicerr = AffErreur(1)
            e.Cancel = True
        End If

    End Sub

    Private Sub LatMparPixel_Enter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles LatMparPixel.Enter
        LatMparPixel.SelectionStart = 0
        LatMparPixel.SelectionLength = Len(LatMparPixel.Text)
    End Sub


    Private Sub LatMparPixel_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles LatMparPixel.KeyDown
        Dim KeyCode As Integer = e.KeyCode
        Dim Shift As Integer = e.KeyData \ &H10000

        Select Case KeyCode
            Case Keys.Enter
                Call LatMparPixel_Validating(Nothing, New System.ComponentModel.CancelEventArgs())
            Case Keys.Escape
                LatMparPixel.Text = PTrim_CStr(Gl_Tmp_Pro_LatMparPixel)
        End Select
    End Sub

    ''' <summary>
    ''' LatMparPixel uses the same 0 to 30 range and the same -1 marker.
    ''' </summary>
    Private Sub LatMparPixel_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles LatMparPixel.Validating
        LatMparPixel.Text = Trim(LatMparPixel.Text)
        'VΘrifier la saisie
        If IsNumeric(LatMparPixel.Text) Then
            If PVal(LatMparPixel.Text) >= 0 And PVal(LatMparPixel.Text) <= 30 Then

                Gl_Tmp_Pro_LatMparPixel = PVal(LatMparPixel.Text)

            Else
                Gl_ResFicerr = AffErreur(1)
                e.Cancel = True
            End If
        Else
            Gl_ResFicerr = AffErreur(1)
            e.Cancel = True
        End If

    End Sub

    ''' <summary>
    ''' Runs Com_CalcDimBmp_Center on the current Gl_Tmp_ values, then rewrites every calibration
    ''' field and label from those variables, so the display shows whatever they hold after the
    ''' call. On failure, error 5 is reported and the fields stay as typed.
    ''' </summary>
    Private Sub Cmd_check_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cmd_check.Click
        If Com_CalcDimBmp_Center() = False Then
            Gl_ResFicerr = AffErreur(5)
            Exit Sub
        End If
        LatDecPtOuest.Text = PTrim_CStr(Gl_Tmp_Pro_LatDecPtOuest)
        LonDecPtOuest.Text = PTrim_CStr(Gl_Tmp_Pro_LonDecPtOuest)
        LatDecPtEst.Text = PTrim_CStr(Gl_Tmp_Pro_LatDecPtEst)
        LonDecPtEst.Text = PTrim_CStr(Gl_Tmp_Pro_LonDecPtEst)
        L_LatPtOuest.Text = Com_TrStrLat(Gl_Tmp_Pro_LatDecPtOuest)
        L_LonPtOuest.Text = Com_TrStrLon(Gl_Tmp_Pro_LonDecPtOuest)
        L_LatPtEst.Text = Com_TrStrLat(Gl_Tmp_Pro_LatDecPtEst)
        L_LonPtEst.Text = Com_TrStrLon(Gl_Tmp_Pro_LonDecPtEst)
        YptOuest.Text = PTrim_CStr(Gl_Tmp_Pro_YptOuest)
        XptOuest.Text = PTrim_CStr(Gl_Tmp_Pro_XptOuest)
        YptEst.Text = PTrim_CStr(Gl_Tmp_Pro_YptEst)
        XptEst.Text = PTrim_CStr(Gl_Tmp_Pro_XptEst)

        LonDecCenterTrack.Text = PTrim_CStr(Gl_Tmp_Pro_LonDecCenterTrack)
        LatDecCenterTrack.Text = PTrim_CStr(Gl_Tmp_Pro_LatDecCenterTrack)
        L_LonCenterTrack.Text = Com_TrStrLon(Gl_Tmp_Pro_LonDecCenterTrack)
        L_LatCenterTrack.Text = Com_TrStrLat(Gl_Tmp_Pro_LatDecCenterTrack)
        LonMparPixel.Text = PTrim_CStr(Gl_Tmp_Pro_LonMparPixel)
        LatMparPixel.Text = PTrim_CStr(Gl_Tmp_Pro_LatMparPixel)
    End Sub

    ''' <summary>
    ''' The chosen folder must have at least three path parts ("\" or "/" separated), one of them named
    ''' "Landscapes" in any case, and the first such part wins. Everything before it, with a trailing
    ''' backslash, becomes Gl_Tmp_Ini_Dir_Condor. For example "D:\Sim\Landscapes\Alps" gives "D:\Sim\".
    ''' </summary>
    Private Sub Cmd_Dir_Compilation_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cmd_Dir_Compilation.Click
        Dim FolderBD As New FolderBrowserDialog
        Dim i As Integer
        Dim iRl As Integer
        Dim taSt() As String
        FolderBD.Description = "Répertoire Scene"
TestFic:

        ' The dialog opens on the current folder when it exists, else on Base_Path; each refused
        ' choice loops back here.
        If Directory.Exists(Gl_Tmp_Pro_Dir_Compilation) Then
            FolderBD.SelectedPath = Gl_Tmp_Pro_Dir_Compilation
        Else
            FolderBD.SelectedPath = Base_Path
        End If

        If FolderBD.ShowDialog = Windows.Forms.DialogResult.OK Then
            ' On Error Resume Next stays in force for the rest of the handler, so a run-time error
            ' in the lines below is skipped instead of raised.
            On Error Resume Next
            taSt = FolderBD.SelectedPath.Split("\"c, "/"c)
            If taSt.Count >= 3 Then
                For i = 0 To taSt.Count - 1
                    If taSt(i).ToUpper = "LANDSCAPES" Then
                        iRl = i
                        GoTo TraiteReponse
                    End If
                Next
            End If
            ' Reached when the path has fewer than three parts or no Landscapes part; the dialog
            ' is shown again until a valid folder is picked or the user cancels, which exits with
            ' nothing changed.
            Gl_ResFicerr = AffErreur(32) 'repertoire non correct
            GoTo TestFic
        End If

        Exit Sub
TraiteReponse:
        Gl_Tmp_Ini_Dir_Condor = ""
        For i = 0 To iRl - 1
            Gl_Tmp_Ini_Dir_Condor = Gl_Tmp_Ini_Dir_Condor & taSt(i) & "\"
        Next
        ' Sp_Pro_Charge_lboxAirport names the .apt file from the last two parts of this stored
        ' path, so whether it ends in a separator decides which part is used.
        Gl_Tmp_Pro_Dir_Compilation = Sys_AddSlashDir(FolderBD.SelectedPath)

        L_Dir_Compilation.Text = Gl_Tmp_Pro_Dir_Compilation
        ' A new folder invalidates the previous airport choice and runway, so both are cleared
        ' before the list is reloaded from the new folder.
        Gl_Tmp_Pro_Airport = ""
        Gl_Tmp_Pro_Airport_Dir = 0
        Gl_Piste_Apt_Bl = False
        Call Sp_Pro_Charge_lboxAirport()
    End Sub

    ''' <summary>
    ''' Fills G_TbApt and the airport list from the .apt file of the output folder and reselects the
    ''' saved airport. The file is a run of 72-byte records: a name length byte, 35 name bytes, then
    ''' a 36-byte block whose first 28 bytes are read as st_Aptlecture. Bytes past the last whole
    ''' record are ignored; a 150-byte file gives 150 Mod 72 = 6 spare bytes and 2 records.
    ''' </summary>
    Private Sub Sp_Pro_Charge_lboxAirport()
        Dim NumFileApt As Integer
        Dim fnApt As String
        Dim i, j, k, iRl As Integer
        Dim ii As Byte
        Dim llFichier As FileInfo
        Dim taDir() As String
        Dim LoF As Long
        Dim Modu As Long
        Dim nbRap As Long
        Dim ChTp As String
        Dim TslLec(34) As Byte
        Dim Rlecture As st_Aptlecture
        Dim DirApt As String
        Dim iMemApt As Integer

        ' With a path ending in a separator, such as D:\Sim\Landscapes\Alps\, DirectoryName is the
        ' folder itself and the split ends with an empty part. So taDir(iRl - 2) is Alps, and the
        ' file read is D:\Sim\Landscapes\Alps\Alps.apt.
        llFichier = New FileInfo(Gl_Tmp_Pro_Dir_Compilation)
        Dim Dir_Condor As String = llFichier.Name
        DirApt = Sys_AddSlashDir(llFichier.DirectoryName)

        taDir = Gl_Tmp_Pro_Dir_Compilation.Split("\"c, "/"c)
        iRl = taDir.Count
        ' A path with fewer than two parts names no file and returns before the list and labels
        ' are touched.
        If iRl < 2 Then
            Exit Sub
        End If
        fnApt = Sys_AddSlashDir(DirApt) & taDir(iRl - 2) & ".apt"


        ' The list and runway labels are cleared before the file test, so a missing file or one
        ' with no whole record leaves them blank.
        LBox_Airport.Items.Clear()

        L_Lat_RefPiste.Text = ""
        L_Lon_RefPiste.Text = ""
        L_Dir_RefPiste.Text = ""
        L_Altitude_RefPiste.Text = ""
        L_LargPiste_RefPiste.Text = ""
        L_LgPiste_RefPiste.Text = ""

        If File.Exists(fnApt) = False Then

            Exit Sub
        End If

        LoF = FileLen(fnApt)
        Modu = LoF Mod 72

        G_NbApt = (LoF - Modu) \ 72

        If G_NbApt = 0 Then
            Exit Sub
        End If

        ' G_TbApt is reallocated, dropping any table loaded for a previous folder.
        ReDim G_TbApt(G_NbApt - 1)
        ' FreeFile gives an unused file number; in Binary mode the positions passed to FileGet are
        ' 1-based byte offsets.
        NumFileApt = FreeFile()
        FileOpen(NumFileApt, fnApt, OpenMode.Binary, OpenAccess.Read)

        iMemApt = -1
        nbRap = 1
        j = 0
        ' nbRap walks the file: for record k the length byte is at 72*(k-1)+1, the name 1 byte
        ' later and the data block 36 bytes later, so record 1 uses 1, 2 and 37 and record 2
        ' starts at 73.
        For k = 1 To G_NbApt
            FileGet(NumFileApt, ii, nbRap)
            nbRap = nbRap + 1

            FileGet(NumFileApt, TslLec, nbRap)
            ChTp = ""
            ' Only the first ii of the 35 name bytes form the name, and each byte becomes the
            ' character with the same code.
            For i = 0 To ii - 1
                ChTp = ChTp & ChrW(TslLec(i))
            Next
            ChTp = ChTp
            G_TbApt(j).Libel = ChTp
            nbRap = nbRap + 35

            ' FileGet fills the structure from this position, 28 bytes, while nbRap then advances
            ' the full 36 to reach the next record.
            FileGet(NumFileApt, Rlecture, nbRap)
            G_TbApt(j).Lat = Rlecture.Lat
            G_TbApt(j).Lon = Rlecture.Lon
            G_TbApt(j).LgPiste = Rlecture.LgPiste
            G_TbApt(j).LargPiste = Rlecture.LargPiste
            G_TbApt(j).Dir = Rlecture.Dir
            G_TbApt(j).Altitude = Rlecture.Altitude

            G_TbApt(j).FlAsphalt = Rlecture.FlAsphalt
            nbRap = nbRap + 36
            LBox_Airport.Items.Add(ChTp)

            ' The saved airport is matched by name ignoring case; if several records match, the
            ' last one sets the labels and the selection.
            If ChTp.ToUpper = Gl_Tmp_Pro_Airport.ToUpper Then
                iMemApt = k - 1
                L_Lat_RefPiste.Text = PTrim_CStr(Rlecture.Lat)
                L_Lon_RefPiste.Text = PTrim_CStr(Rlecture.Lon)
                L_Dir_RefPiste.Text = PTrim_CStr(Rlecture.Dir)
                L_Altitude_RefPiste.Text = PTrim_CStr(Rlecture.Altitude)
                L_LargPiste_RefPiste.Text = PTrim_CStr(Rlecture.LargPiste)
                L_LgPiste_RefPiste.Text = PTrim_CStr(Rlecture.LgPiste)
            End If
            j = j + 1

        Next
        FileClose(NumFileApt)

        ' Selecting in code does not raise the list's Click handler, so Gl_Piste_Apt and
        ' Gl_Piste_Apt_Bl keep their current state; they change only when the user clicks.
        If iMemApt <> -1 Then
            LBox_Airport.SelectedIndex = iMemApt
        End If
    End Sub

    ''' <summary>
    ''' Makes the clicked airport the project airport and builds Gl_Piste_Apt from its record. The
    ''' record is found again by case-insensitive name, so with duplicate names the first match
    ''' wins. Gl_Piste_Apt_Bl is cleared first and set True only after the runway is fully built,
    ''' including the values from the parameter file. Cmd_Ok_Click uses that flag to decide whether
    ''' to pass the centre pixel to the runway.
    ''' </summary>
    Private Sub LBox_Airport_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles LBox_Airport.Click
        If LBox_Airport.Items.Count = 0 Then
            Exit Sub
        End If
        If G_NbApt = 0 Then
            Exit Sub
        End If
        If LBox_Airport.SelectedIndex < 0 Then
            Exit Sub
        End If
        Dim ChTp As String = CStr(LBox_Airport.Items(LBox_Airport.SelectedIndex))
        Dim j As Integer
        Dim ChdTp As String

        Gl_Piste_Apt_Bl = False

        For j = 0 To G_NbApt - 1
            If ChTp.ToUpper = G_TbApt(j).Libel.ToUpper Then
                Gl_Tmp_Pro_Airport = G_TbApt(j).Libel
                Gl_Tmp_Pro_Airport_Dir = G_TbApt(j).Dir

                L_Lat_RefPiste.Text = PTrim_CStr(G_TbApt(j).Lat)
                L_Lon_RefPiste.Text = PTrim_CStr(G_TbApt(j).Lon)
                L_Dir_RefPiste.Text = PTrim_CStr(G_TbApt(j).Dir)
                L_Altitude_RefPiste.Text = PTrim_CStr(G_TbApt(j).Altitude)
                L_LargPiste_RefPiste.Text = PTrim_CStr(G_TbApt(j).LargPiste)
                L_LgPiste_RefPiste.Text = PTrim_CStr(G_TbApt(j).LgPiste)

                Gl_Piste_Apt.Comments = "Main runway"
                Gl_Piste_Apt.Dir = G_TbApt(j).Dir
                Gl_Piste_Apt.Largeur = G_TbApt(j).LargPiste
                Gl_Piste_Apt.Longueur = G_TbApt(j).LgPiste
                Gl_Piste_Apt.SNumTex = "00"
                Gl_Piste_Apt.Texture = Sys_AddSlashDir(Base_Resource) & "Textures_Jpg\Pistes1.jpg"
                ' Only FlAsphalt equal to 1 gives E_Type_Surface.Asphalte; any other value gives
                ' E_Type_Surface.Gazon.
                If G_TbApt(j).FlAsphalt = 1 Then
                    Gl_Piste_Apt.Type_Surface = E_Type_Surface.Asphalte
                Else
                    Gl_Piste_Apt.Type_Surface = E_Type_Surface.Gazon
                End If

                Dim tabinfo(14) As String
                ' The runway outline comes from key Pistes1-00 of section Pistes in Base_Param.
                ' When that value is empty, the handler returns with the airport and part of
                ' Gl_Piste_Apt already changed but Gl_Piste_Apt_Bl still False.
                ChdTp = IniReadValue("Pistes", "Pistes1-00", "", Base_Param)
                If ChdTp = "" Then
                    Exit Sub
                End If
                ' Split replaces the 15-slot array, so the value must hold at least 11
                ' ';'-separated fields for indexes 0 to 10; Val reads the leading number of each
                ' field and gives 0 when there is none.
                tabinfo = ChdTp.Split(";"c)
                Gl_Piste_Apt.XminExtern = Val(tabinfo(0))
                Gl_Piste_Apt.YminExtern = Val(tabinfo(1))
                Gl_Piste_Apt.XmaxExtern = Val(tabinfo(2))
                Gl_Piste_Apt.YMaxExtern = Val(tabinfo(3))
                Gl_Piste_Apt.XminIntern = Val(tabinfo(4))
                Gl_Piste_Apt.YminIntern = Val(tabinfo(5))
                Gl_Piste_Apt.XmaxIntern = Val(tabinfo(6))
                Gl_Piste_Apt.YmaxIntern = Val(tabinfo(7))
                Gl_Piste_Apt.LongueurRef = Val(tabinfo(8))
                Gl_Piste_Apt.LargeurRef = Val(tabinfo(9))
                Gl_Piste_Apt.FlTransp = Val(tabinfo(10))
                Gl_Piste_Apt_Bl = True
                ' The search stops at the first matching name.
                Exit For
            End If
        Next

    End Sub

End Class
