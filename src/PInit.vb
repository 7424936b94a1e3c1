''' <summary>
''' Reads and writes the project text file, keeps the recent-files list and the ini settings, and
''' sets up the main window's layout, enabled commands and translated captions. Reading works
''' through shared globals: a reader such as PInit_LecTxt5 puts one line in Gl_E with its length in
''' Gl_lgE and sets the cursor Gl_JD, then Pinit_Z takes the next space-separated token and
''' PInit_Libel the next quoted label into Gl_R, each moving Gl_JD forward. PInit_Load must
''' therefore call them in exactly the order in which PInit_Save prints fields and lines.
''' PInit_EndLoad wraps PInit_Load with the map check, a backup copy, the display bitmaps and the
''' enabling of commands, which PInit_RazPicButtonMnu undoes. PInit_Maj_MnuFiles keeps slots 1 to 4
''' of Gl_FilesPrecMnu newest first and mirrors them to the ini file and the File menu.
''' </summary>
Module Pinit

''' <summary>
''' Reads lines until one has content after trimming, turning tabs into spaces and cutting off a
''' trailing comment. At end of file it sets blFin and returns at once, so Gl_JD is not reset and
''' Gl_E and Gl_lgE hold whatever the last attempt left.
''' </summary>
Public Sub PInit_LecTxtDX(ByRef NbFile As Integer, ByRef blFin As Boolean)

    ' Init d'une ligne lue dans TxtEntree
    ' -----------------------------------
    ' Cf : E,lgE,B,R,JD

    Dim Cj As Integer
    Dim CJMin As Integer

    ' Cleared first so that the caller's earlier value never survives a successful read.
    blFin = False

    Do
        ' The end-of-file test comes before every read, including the retries made by Continue Do,
        ' so LineInput is never called past the last line.
        If EOF(NbFile) = True Then
            blFin = True
            Exit Sub
        End If

        ' Trimming before the length test means a line made only of spaces counts as empty and is
        ' skipped.
        Gl_E = Trim$(LineInput(NbFile))
        Gl_lgE = CShort(Len(Gl_E))
        If Gl_lgE = 0 Then Continue Do

        'Mise a blanc des tabulations
        'car s'il y a plusieurs espaces les uns a la suite des autres
        'ca foire
        Gl_E = Gl_E.Replace(ControlChars.Tab, " ")
        'c'est foireux car ajoute un espace a la place de la tabulation
        Gl_E = Trim$(Gl_E)

        ' Je supprime les commentaires
        ' un fichier source 3D a le droit de commencer par '//'
        ' un fichier de texte peut aussi commencer par '#'

        CJMin = 0
        ' The scan stops at Len - 1 because two characters are compared at a time, and it looks
        ' for '//' anywhere, not just at the start. For "abc // x" it finds the marker at 5, and
        ' the cut below keeps "abc".
        For Cj = 1 To Len(Gl_E) - 1
            If Mid$(Gl_E, Cj, 2) = "//" Then
                CJMin = Cj
                Exit For
            End If
        Next Cj
        ' '#' is looked for only when no '//' was found. So in "a#b//c" the '//' at 4 wins and the
        ' line becomes "a#b".
        If CJMin = 0 Then
            For Cj = 1 To Len(Gl_E)
                If Mid$(Gl_E, Cj, 1) = "#" Then
                    CJMin = Cj
                    Exit For
                End If
            Next Cj
        End If
        ' A line with no comment marker is kept whole.
        If CJMin = 0 Then Exit Do

        ' A comment that starts in column 1 leaves an empty string here, and the length test below
        ' then moves on to the next line.
        Gl_E = Mid$(Gl_E, 1, CJMin - 1)
        Gl_E = Trim$(Gl_E)

        Gl_lgE = CShort(Len(Gl_E))
        If Gl_lgE = 0 Then Continue Do
        Exit Do
    Loop

    ' Set only when a usable line was found, so tokenizing starts at column 1.
    Gl_JD = 1

End Sub


''' <summary>
''' Reads lines until one is not empty, with no trimming and no comment stripping, so a line of
''' spaces is accepted. There is no end-of-file test here, so callers must know that a line remains.
''' </summary>
Public Sub PInit_LecTxt1(ByRef NbFile As Short)

    '   Read File

    Do
        Gl_E = LineInput(NbFile)
        Gl_lgE = CShort(Len(Gl_E))
    Loop While Gl_lgE = 0

    ' Tokens start at column 1 here, unlike PInit_LecTxt5, which skips the four-character record
    ' code.
    Gl_JD = 1

End Sub


''' <summary>
''' Copies the next space-separated token of Gl_E, starting at Gl_JD, into Gl_R. For "0021 2048
''' 1024" with Gl_JD = 5, the first call skips the space and returns "2048" with Gl_JD left on the
''' space at 10. The next call returns "1024" and stops with Gl_JD = 14, the line length.
''' </summary>
Public Sub Pinit_Z()

    ' Init  d'une variable lue dans E
    ' -------------------------------
    ' Cf : E,lgE,B,R,JD

    Dim Cb As String

    ' Gl_R is emptied first, so a cursor already past the end of the line gives an empty token.
    Gl_R = ""
    If Gl_JD > Gl_lgE Then Exit Sub

    Do
        Cb = Mid$(Gl_E, Gl_JD, 1)
        If Cb <> " " Then Exit Do
        ' If only spaces remain up to the end of the line, the method returns with Gl_R still
        ' empty.
        If Gl_JD >= Gl_lgE Then Exit Sub
        Gl_JD += 1
    Loop

    Gl_R = Gl_R & Cb

    Do
        ' At the last character the method returns without moving past it, so Gl_JD never exceeds
        ' Gl_lgE.
        If Gl_JD >= Gl_lgE Then Exit Sub
        Gl_JD += 1
        Cb = Mid$(Gl_E, Gl_JD, 1)
        ' The separating space is not consumed; it stays under Gl_JD and is skipped by the first
        ' loop of the next call.
        If Cb = " " Then Exit Do
        Gl_R = Gl_R & Cb
    Loop

    Cb = ""

End Sub


''' <summary>
''' Loads the startup settings from the ini file Base_ini: the reserved keyword table, the four
''' recent files, the language, and some flags and folders. It ends by reading the last-used line
''' values.
''' </summary>
Public Sub PInit_LecIni()

    '    Ini AptCndrX.ini

    Dim Cj As Short

    ' Always set to True here; it is not read from the ini file.
    Gl_DxChk_Lim_1000Cotes = True

    ' ReDim with 11 gives indices 0 to 11. Entries 0 and 1 have no keyword, and the keywords start
    ' at index 2.
    ReDim Gl_MotsReserves(11)
    Gl_MotsReserves(0).MotCle = "" 'n'existe pas
    Gl_MotsReserves(1).MotCle = "" 'libelle
    Gl_MotsReserves(2).MotCle = "Header"
    Gl_MotsReserves(3).MotCle = "Template"
    Gl_MotsReserves(4).MotCle = "Material"
    Gl_MotsReserves(5).MotCle = "TextureFilename"
    Gl_MotsReserves(6).MotCle = "Frame"
    Gl_MotsReserves(7).MotCle = "FrameTransformMatrix"
    Gl_MotsReserves(8).MotCle = "Mesh"
    Gl_MotsReserves(9).MotCle = "MeshNormals"
    Gl_MotsReserves(10).MotCle = "MeshTextureCoords"
    Gl_MotsReserves(11).MotCle = "MeshMaterialList"

    ' The keys DerApt1 to DerApt4 fill slots 1 to 4, and slot 0 is not used. Str$(1) is " 1"
    ' because of its sign position, so LTrim$ is needed to build "DerApt1".
    For Cj = 1 To 4
        ' Lit les 4 derniers fichiers ouverts
        Gl_FilesPrecMnu(Cj) = SYST.IniReadValue("AptCndrX", "DerApt" & LTrim$(Str$(Cj)), "", Base_ini)
    Next

    ' AffDerFiles
    pinit_AffMnuFiles()

    'language

    Gl_Ini_Language = SYST.IniReadValue("AptCndrX", "Language", "FR", Base_ini)

    ' Val returns 0 for text that is not a number, so a damaged value falls back to 0. For Visu3D
    ' any nonzero number means on, and a missing key defaults to "1", which is on.
    Gl_Ini_Fl1Fois = CShort(Val(SYST.IniReadValue("AptCndrX", "Fl1Fois", "0", Base_ini)))
    Gl_Ini_ChkVisu3D = Val(SYST.IniReadValue("AptCndrX", "Visu3D", "1", Base_ini)) <> 0

    Gl_Ini_Dir_Condor = SYST.IniReadValue("AptCndrX", "Dir_Condor", "", Base_ini)
    Gl_Ini_DerTexLu = SYST.IniReadValue("AptCndrX", "DerTexLu", "", Base_ini)

    ' Test si la texture existe ou non
    If Gl_Ini_DerTexLu <> "" Then
        ' A remembered texture whose file has gone is forgotten, so later code sees an empty
        ' string rather than a dead path.
        If System.IO.File.Exists(Gl_Ini_DerTexLu) = False Then
            Gl_Ini_DerTexLu = ""
        End If
    End If

    PInit_Mod_Lig_Param()
    ' Reads the values offered when a new line is created, and the API generation checkboxes.
    PInit_Last_Updated_Read()

End Sub


''' <summary>
''' Lays out the main window. The status labels go in a row along the bottom, the scrollbars go
''' above that row and down the right side, and Pic fills the area between them. Each placement uses
''' the position of a control placed earlier, so the order of the steps matters.
''' </summary>
Public Sub PInit_PlacerCtrlsSurFrm()

    '    Place les elements sur Form

    Sais_FlInhibe_Scroll = 1

    ' Sais_FlInhibe_Scroll is held at 1 from before these moves until PSais_InitInit_Scroll has
    ' run.
    Frm.L_MouseBmp.Left = 2
    ' The label row sits 1 pixel above the bottom of the client area. With a client height of 600
    ' and a label height of 20, its Top is 579.
    Frm.L_MouseBmp.Top = Frm.ClientRectangle.Height - Frm.L_MouseBmp.Height - 1

    ' Each label starts 2 pixels right of the previous one's Right edge, so a label must be placed
    ' before the one that follows it.
    Frm.L_Lat.Left = Frm.L_MouseBmp.Right + 2
    Frm.L_Lat.Top = Frm.L_MouseBmp.Top

    Frm.L_Lon.Left = Frm.L_Lat.Right + 2
    Frm.L_Lon.Top = Frm.L_MouseBmp.Top

    Frm.L_LatDec.Left = Frm.L_Lon.Right + 2
    Frm.L_LatDec.Top = Frm.L_MouseBmp.Top

    Frm.L_LonDec.Left = Frm.L_LatDec.Right + 2
    Frm.L_LonDec.Top = Frm.L_MouseBmp.Top

    Frm.L_PosX.Left = Frm.L_LonDec.Right + 2
    Frm.L_PosX.Top = Frm.L_MouseBmp.Top

    Frm.L_PosY.Left = Frm.L_PosX.Right + 2
    Frm.L_PosY.Top = Frm.L_MouseBmp.Top

    Frm.HScroll.Left = 0            'Init Scroll
    ' The horizontal bar sits 1 pixel above the label row, which must therefore already be
    ' positioned.
    Frm.HScroll.Top = Frm.L_MouseBmp.Top - Frm.HScroll.Height - 1
    ' Width stops short of the vertical bar, so the two scrollbars do not overlap in the corner.
    Frm.HScroll.Width = Frm.ClientRectangle.Width - Frm.VScroll.Width

    Frm.VScroll.Left = Frm.ClientRectangle.Width - Frm.VScroll.Width
    ' The vertical bar starts 2 pixels below the tool strip.
    Frm.VScroll.Top = Frm.ToolStrip1.Bottom + 2
    ' Its height runs down to the top of the horizontal bar, which is why HScroll is placed first.
    Frm.VScroll.Height = Frm.HScroll.Top - Frm.VScroll.Top

    PSais_InitInit_Scroll()

    ' The flag is dropped only after PSais_InitInit_Scroll has run.
    Sais_FlInhibe_Scroll = 0

    '    Affectations des ctrls de Pic
    Frm.Pic.Top = Frm.VScroll.Top
    ' Pic takes exactly the area bounded by the two scrollbars.
    Frm.Pic.Left = 0
    Frm.Pic.Height = Frm.VScroll.Height
    ' Pic's height is kept even. An odd height such as 451 becomes 450.
    If Frm.Pic.Height Mod 2 <> 0 Then Frm.Pic.Height -= 1

    Frm.Pic.Width = Frm.HScroll.Width
    ' The width follows the same even rule. A width of 783 becomes 782.
    If Frm.Pic.Width Mod 2 <> 0 Then Frm.Pic.Width -= 1

    Frm.HScroll.Visible = True
    Frm.VScroll.Visible = True
    Frm.Pic.Visible = True

End Sub


''' <summary>
''' Returns the window to its no-project state by blanking Pic and disabling the file, save, zoom,
''' API and editing commands and both scrollbars. It undoes
''' PInit_EnabledMnuButton_Sais_ChrgtFilFait, and also disables Cmd_Tabul and Cmd_Centre_Bmp, which
''' that method never touches.
''' </summary>
Public Sub PInit_RazPicButtonMnu()

    '    Efface l'intérieur de Pic
    '    Disable Mnu_File_Reinit Load Save...

    Dim Gp As Graphics

    ' The clear paints directly on the control's surface, and the Graphics is disposed at once
    ' because it is not kept.
    Gp = Frm.Pic.CreateGraphics()
    Gp.Clear(Frm.Pic.BackColor)
    Gp.Dispose()

    ' Removing the background image stops the old map from reappearing when the control next
    ' repaints.
    Frm.Pic.BackgroundImage = Nothing

    Frm.Mnu_File_Close.Enabled = False

    Frm.Mnu_File_Enreg.Enabled = False
    Frm.Mnu_File_Enreg_Sous.Enabled = False
    Frm.Mnu_Reinit.Enabled = False
    Frm.Mnu_Param_File.Enabled = False

    Frm.Cmd_Save.Enabled = False
    Frm.Cmd_ZPlus.Enabled = False

    Frm.Cmd_ZMoins.Enabled = False

    Frm.Cmd_AffBmp.Enabled = False

    Frm.Cmd_API.Enabled = False

    Frm.Cmd_Saisie_Objet.Enabled = False
    Frm.Cmd_New_Objet.Enabled = False
    Frm.Cmd_Sel_Objet.Enabled = False

    Frm.Cmd_Saisie_Routes.Enabled = False
    Frm.Cmd_New_Route.Enabled = False
    Frm.Cmd_Sel_Route.Enabled = False
    Frm.Cmd_Ins_Pt_Route.Enabled = False
    Frm.Cmd_Sel_Pt_Route.Enabled = False
    Frm.Cmd_Extr_Pt_Route.Enabled = False
    Frm.Cmd_CpeLig.Enabled = False
    Frm.Cmd_DupLig.Enabled = False
    Frm.Cmd_Sup_Route_Ou_Pt.Enabled = False
    Frm.Cmd_Tabul.Enabled = False
    Frm.Cmd_Centre_Bmp.Enabled = False
    Frm.HScroll.Enabled = False
    Frm.VScroll.Enabled = False

End Sub


''' <summary>
''' Resets the view to zoom factor 1 with no scale offset in X or Y.
''' </summary>
Public Sub PInit_Coeff_Pix()

    '    Gls Coeffs
    Sais_CoeffZoom = 1
    Sais_Echelle_OffsetX = 0
    Sais_Echelle_OffsetY = 0

End Sub


''' <summary>
''' Enables the commands that need a loaded project. Cmd_Saisie_Routes and the object New and Select
''' buttons stay disabled while Cmd_Saisie_Objet is enabled. PInit_EndLoad follows this call with
''' Pcmd_Saisie_Routes.
''' </summary>
Public Sub PInit_EnabledMnuButton_Sais_ChrgtFilFait()

    Frm.Mnu_File_Close.Enabled = True

    Frm.Mnu_File_Enreg.Enabled = True
    Frm.Mnu_File_Enreg_Sous.Enabled = True

    Frm.Mnu_Reinit.Enabled = True
    Frm.Mnu_Param_File.Enabled = True

    Frm.Cmd_Save.Enabled = True
    Frm.Cmd_ZPlus.Enabled = True
    Frm.Cmd_ZMoins.Enabled = True

    Frm.Cmd_AffBmp.Enabled = True

    Frm.Cmd_API.Enabled = True

    Frm.Cmd_Saisie_Routes.Enabled = False
    Frm.Cmd_Sel_Route.Enabled = True
    Frm.Cmd_New_Route.Enabled = True
    Frm.Cmd_Ins_Pt_Route.Enabled = True

    Frm.Cmd_CpeLig.Enabled = True
    Frm.Cmd_DupLig.Enabled = True

    Frm.Cmd_Sel_Pt_Route.Enabled = True
    Frm.Cmd_Extr_Pt_Route.Enabled = True
    Frm.Cmd_Sup_Route_Ou_Pt.Enabled = True

    Frm.Cmd_Saisie_Objet.Enabled = True
    Frm.Cmd_New_Objet.Enabled = False
    Frm.Cmd_Sel_Objet.Enabled = False

    Frm.HScroll.Enabled = True
    Frm.VScroll.Enabled = True

    PInit_Cmd_Unvisible()

End Sub


''' <summary>
''' Keeps the recent-files list Gl_FilesPrecMnu(1..4) in order, newest first. Any Opt other than 2
''' moves Fic to the front, and Opt = 2 removes it. Both then write the four slots to the ini file
''' and refresh the four menu items, except when a removal finds nothing, which returns without
''' writing.
''' </summary>
Public Sub PInit_Maj_MnuFiles(ByRef Fic As String, ByRef Opt As Short)

    '   Opt<>2 Ajoute le fichier lu dans Fic a Gl_FilesPrecMnu
    '           en debut de table
    '   Opt=2 Supprime de Gl_FilesPrecMnu le fichier lu dans Fic

    Dim CPos As Short
    Dim Cj As Short
    Dim CErWrite As Integer

    If Opt <> 2 Then

        ' Recherche le fichier dans la table
        CPos = 1
        ' Names are compared in upper case, so two paths that differ only in letter case count as
        ' the same file.
        Do
            If UCase(Fic) = UCase(Gl_FilesPrecMnu(CPos)) Then Exit Do
            CPos += 1
            ' A name not found in any of the four slots goes straight to the insert, which pushes
            ' the oldest entry out of slot 4.
            If CPos > 4 Then GoTo pinit_Maj_MnuFiles10
        Loop

        ' Existe deja : deja en tete ou retire de la table
        If CPos = 1 Then Exit Sub

        ' An existing entry is first closed up. With A,B,C,D and Fic = C, slot 3 takes D and slot
        ' 4 is emptied, giving A,B,D,"". The insert then gives C,A,B,D.
        If CPos <> 4 Then
            For Cj = CPos + 1 To 4
                Gl_FilesPrecMnu(Cj - 1) = Gl_FilesPrecMnu(Cj)
            Next
        End If

        Gl_FilesPrecMnu(4) = ""

' Slots 3, 2 and 1 are copied down one place, working from the bottom up so no entry is
' overwritten before it is copied. Whatever was in slot 4 is lost.
pinit_Maj_MnuFiles10:
        ' Insere en debut de table
        For CPos = 3 To 1 Step -1

            Gl_FilesPrecMnu(CPos + 1) = Gl_FilesPrecMnu(CPos)

        Next

        ' The file just loaded or saved always ends up in slot 1.
        Gl_FilesPrecMnu(1) = Fic

        ' Skips the removal code and goes straight to the ini and menu update.
        GoTo pinit_Maj_MnuFiles30

    End If

    '   Opt=2 Suppression d'un fichier

    ' Recherche le Fichier dans la table

    CPos = 1
    ' Removal uses the same case-blind search. A name not in the list ends the method with nothing
    ' written.
    Do
        If UCase(Fic) = UCase(Gl_FilesPrecMnu(CPos)) Then Exit Do
        CPos += 1
        If CPos > 4 Then Exit Sub
    Loop

    '   Trouve: Deplacement des elements de la table

    If CPos <> 4 Then

        For Cj = CPos + 1 To 4
            Gl_FilesPrecMnu(Cj - 1) = Gl_FilesPrecMnu(Cj)
        Next

    End If

    ' Slot 4 is emptied after the close-up, so empty slots always gather at the end. Removing A
    ' from A,B,C,D gives B,C,D,"".
    Gl_FilesPrecMnu(4) = ""

' All four keys are rewritten each time, empty ones included, so the ini file always matches the
' table. An empty slot hides its menu item.
pinit_Maj_MnuFiles30:

    ' Maj du Mnu_File

    CErWrite = WritePrivateProfileString("AptCndrX", "DerApt1", Gl_FilesPrecMnu(1), Base_ini)

    If Gl_FilesPrecMnu(1) = "" Then
        Frm.Mnu_File_Prec1.Visible = False
    Else
        Frm.Mnu_File_Prec1.Text = Gl_FilesPrecMnu(1)
        Frm.Mnu_File_Prec1.Visible = True
    End If

    CErWrite = WritePrivateProfileString("AptCndrX", "DerApt2", Gl_FilesPrecMnu(2), Base_ini)
    If Gl_FilesPrecMnu(2) = "" Then
        Frm.Mnu_File_Prec2.Visible = False
    Else
        Frm.Mnu_File_Prec2.Text = Gl_FilesPrecMnu(2)
        Frm.Mnu_File_Prec2.Visible = True
    End If

    CErWrite = WritePrivateProfileString("AptCndrX", "DerApt3", Gl_FilesPrecMnu(3), Base_ini)
    If Gl_FilesPrecMnu(3) = "" Then
        Frm.Mnu_File_Prec3.Visible = False
    Else
        Frm.Mnu_File_Prec3.Text = Gl_FilesPrecMnu(3)
        Frm.Mnu_File_Prec3.Visible = True
    End If

    CErWrite = WritePrivateProfileString("AptCndrX", "DerApt4", Gl_FilesPrecMnu(4), Base_ini)
    If Gl_FilesPrecMnu(4) = "" Then
        Frm.Mnu_File_Prec4.Visible = False
    Else
        Frm.Mnu_File_Prec4.Text = Gl_FilesPrecMnu(4)
        Frm.Mnu_File_Prec4.Visible = True
    End If

End Sub


''' <summary>
''' Writes the loaded project as a text file that PInit_Load reads back line by line. Header lines
''' begin with a four-character record code, data lines begin with six spaces, text is written
''' between double quotes, and numbers are space-separated. Nothing happens when no project is
''' loaded (Gl_FlProCharge = 0).
''' </summary>
Public Sub PInit_Save(ByRef FlSaveSous As Short, ByRef DirNomSave As String)

    'si FlSaveSous=1 : sauvegarde sous un nouveau nom DirNomSave

    Dim WNomSave As String
    Dim CcSais As Integer
    Dim CFin As Integer
    Dim Cc As Integer
    Dim Cd As Integer
    Dim CFich As Short
    Dim E As String

    'si projet ouvert ?

    If Gl_FlProCharge = 0 Then Exit Sub

    ' Choix du Fichier en fonction FlSaveSous
    If FlSaveSous = 1 Then
        ' Save As writes to the name given by the caller, while a plain save overwrites the
        ' project's own file.
        WNomSave = DirNomSave
    Else
        WNomSave = Gl_Pro_NomProjet
    End If

    ' Save As to the project's current name is refused with error 14. The comparison is exact, so
    ' the same path in different letter case is not caught.
    If FlSaveSous = 1 AndAlso WNomSave = Gl_Pro_NomProjet Then Gl_ResFicerr = AffErreur(14) : Exit Sub

    ' Gl_Inhibe_Api stays at 1 for the whole write and is set back to 0 at the end.
    Gl_Inhibe_Api = 1

    Cursor.Current = Cursors.WaitCursor
    Gl_CeJour = Now

    Frm.LTex2500.Text = "Save"
    Frm.LPourCent.Text = "0%"
    Frm.LNbTex.Text = ""

    Frm.Fram_creat_2500.Visible = True
    Frm.Fram_creat_2500.Refresh()

    ' Lets the progress frame paint before the file work blocks the interface.
    Application.DoEvents()

    If System.IO.File.Exists(WNomSave) = True Then
        System.IO.File.Delete(WNomSave)
    End If

    ' FreeFile gives a file number not yet in use for the FileOpen that follows.
    CFich = CShort(FreeFile())
    FileOpen(CFich, WNomSave, OpenMode.Output)

    ' Header
    E = "0000 V1.0 (1.00) " & Gl_CeJour.ToString & " " & WNomSave
    ' The "0000" line carries the format tag. PInit_Load requires the token at column 5 to start
    ' with "V" and the number after it to be no more than 5, and "V1.0" gives 1.
    PrintLine(CFich, E)

    ' Line "0002" is informational. PInit_Load reads it and ignores it.
    E = "0002         "
    If FlSaveSous = 1 Then
        E &= " issu de " & Gl_Pro_NomProjet
    End If

    PrintLine(CFich, E)

    '       Gl_Pro Corps Projet

    E = "0020 " & Chr(34) & Gl_Pro_Carte & Chr(34)
    ' Quoting lets the map path contain spaces, because PInit_Libel reads up to the closing quote.
    ' A label must not itself contain a double quote.
    PrintLine(CFich, E)

    ' Str$ puts a space before a positive number, so this gives "0021  2048 1024". Pinit_Z skips
    ' any run of spaces, so the extra blank does no harm.
    E = "0021 " & Str$(Gl_Pro_LargeurBmpIn) & " " & Str$(Gl_Pro_HauteurBmpIn)
    PrintLine(CFich, E)

    E = "0028 " & Str$(Gl_Pro_Airport_Dir)
    PrintLine(CFich, E)

    E = "0029 " & Chr(34) & Gl_Pro_Airport & Chr(34)
    PrintLine(CFich, E)

    E = "0030 " & Chr(34) & Gl_Pro_Dir_Compilation & Chr(34)
    PrintLine(CFich, E)

    E = "0031 "
    ' The centring checkbox is stored as 0 or 1, and on load any nonzero value counts as checked.
    If Gl_Pro_Chk_CenterCadrage = True Then
        E &= "1"
    Else
        E &= "0"
    End If

    ' Trim$ removes Str$'s sign space. Str$ and Val both use "." as the decimal separator whatever
    ' the system culture, so decimals come back unchanged.
    E &= " " & Trim$(Str$(Gl_Pro_XCenterTrack)) & " " & Trim$(Str$(Gl_Pro_YCenterTrack))
    E &= " " & Trim$(Str$(Gl_Pro_LonDecCenterTrack)) & " " & Trim$(Str$(Gl_Pro_LatDecCenterTrack))
    E &= " " & Trim$(Str$(Gl_Pro_LonMparPixel)) & " " & Trim$(Str$(Gl_Pro_LatMparPixel))

    PrintLine(CFich, E)

    E = "0040 "
    E &= " " & Trim$(Str$(Gl_Pro_LonDecPtOuest)) & " " & Trim$(Str$(Gl_Pro_LatDecPtOuest))
    E &= " " & Trim$(Str$(Gl_Pro_LonDecPtEst)) & " " & Trim$(Str$(Gl_Pro_LatDecPtEst))
    E &= " " & Trim$(Str$(Gl_Pro_XptOuest)) & " " & Trim$(Str$(Gl_Pro_YptOuest))
    E &= " " & Trim$(Str$(Gl_Pro_XptEst)) & " " & Trim$(Str$(Gl_Pro_YptEst))
    ' The UTM zone is written bare as the last token and read back by Pinit_Z, so it must not
    ' contain a space.
    E &= " " & Trim$(Str$(Gl_Pro_UTMxOrig)) & " " & Trim$(Str$(Gl_Pro_UTMyOrig)) & " " & Gl_Pro_UTMzoneOrig
    PrintLine(CFich, E)

    ' Route count, highest route number, and total point count. PInit_Load sizes its arrays from
    ' these before it reads any route.
    E = "0100 " & Str$(Sais_JMaxRt) & " " & Str$(Sais_RtNr_Max) & " " & Str$(Sais_JMaxRtPt)
    PrintLine(CFich, E)

    If Sais_JMaxRt <> 0 Then
        For Cc = 1 To Sais_JMaxRt
            ' Each route writes its type, number and point count, then the descriptor lines for
            ' its type, then one X Y line per point.
            E = "      " & Str$(Sais_TbRt(Cc).TypeObjet) & " " & Str$(Sais_TbRt(Cc).Nr) & " " & Str$(Sais_TbRt(Cc).NbPts)
            PrintLine(CFich, E)

            ' PtrDescr indexes the descriptor table that matches the route's type.
            Cd = Sais_TbRt(Cc).PtrDescr

            ' The number and order of lines written for each type must match the reads in
            ' PInit_Load, which has no way to resynchronise.
            Select Case Sais_TbRt(Cc).TypeObjet
                Case TypeObjet.E_Piste
                    E = "      " & Str$(Gl_TbPiste(Cd).Longueur) & " " & Str$(Gl_TbPiste(Cd).Largeur) & " " & Str$(Gl_TbPiste(Cd).Dir) & " " & Str$(Gl_TbPiste(Cd).Type_Surface)
                    PrintLine(CFich, E)
                    E = "      " & Str$(Gl_TbPiste(Cd).XminExtern) & " " & Str$(Gl_TbPiste(Cd).YminExtern) & " " & Str$(Gl_TbPiste(Cd).XmaxExtern) & " " & Str$(Gl_TbPiste(Cd).YMaxExtern)
                    PrintLine(CFich, E)
                    E = "      " & Str$(Gl_TbPiste(Cd).XminIntern) & " " & Str$(Gl_TbPiste(Cd).YminIntern) & " " & Str$(Gl_TbPiste(Cd).XmaxIntern) & " " & Str$(Gl_TbPiste(Cd).YmaxIntern)
                    PrintLine(CFich, E)
                    E = "      " & Str$(Gl_TbPiste(Cd).LongueurRef) & " " & Str$(Gl_TbPiste(Cd).LargeurRef) & " " & Str$(Gl_TbPiste(Cd).FlTransp)
                    PrintLine(CFich, E)
                    E = "      " & Str$(Gl_TbPiste(Cd).XBmpRefCenter) & " " & Str$(Gl_TbPiste(Cd).YBmpRefCenter)
                    PrintLine(CFich, E)
                    E = "      " & Chr(34) & Gl_TbPiste(Cd).Texture & Chr(34)
                    PrintLine(CFich, E)
                    E = "      " & Chr(34) & Gl_TbPiste(Cd).SNumTex & Chr(34)
                    PrintLine(CFich, E)
                    E = "      " & Chr(34) & Gl_TbPiste(Cd).Comments & Chr(34)
                    PrintLine(CFich, E)

                Case TypeObjet.E_Park
                    E = "      " & Str$(Gl_TbPark(Cd).Resolution) & " " & Str$(Gl_TbPark(Cd).Rotation)
                    PrintLine(CFich, E)
                    E = "      " & Chr(34) & Gl_TbPark(Cd).Texture & Chr(34)
                    PrintLine(CFich, E)
                    E = "      " & Chr(34) & Gl_TbPark(Cd).Comments & Chr(34)
                    PrintLine(CFich, E)

                Case TypeObjet.E_Ligne
                    ' CByte turns True into 255 and False into 0. Load treats any nonzero value as
                    ' True.
                    E = "      " & Str$(Gl_TbLigne(Cd).Opt_Type) & " " & Str$(CByte(Gl_TbLigne(Cd).Chk_Ferme))
                    PrintLine(CFich, E)
                    E = "      " & Chr(34) & Gl_TbLigne(Cd).Comments & Chr(34)
                    PrintLine(CFich, E)

                Case TypeObjet.E_Planeur
                    E = "      " & Str$(Gl_TbPlaneur(Cd).Type_Surface)
                    PrintLine(CFich, E)
                    E = "      " & Chr(34) & Gl_TbPlaneur(Cd).Comments & Chr(34)
                    PrintLine(CFich, E)

                Case TypeObjet.E_TextureSol
                    ' Ground-texture routes all write the single Gl_TbTextureSol record; Cd is not
                    ' used in this branch.
                    E = "      " & Str$(Gl_TbTextureSol.Transp) & " " & Str$(Gl_TbTextureSol.DimTexture) & " " & Str$(Gl_TbTextureSol.Coeff)
                    PrintLine(CFich, E)
                    E = "      " & Chr(34) & Gl_TbTextureSol.Comments & Chr(34)
                    PrintLine(CFich, E)

                ' Any type code not matched above is written as a forest.
                Case Else    ' 6
                    E = "      " & Str$(Gl_TbForet(Cd).Opt_Densite) & " " & Str$(CByte(Gl_TbForet(Cd).Chk_Coniferes)) & " " & Str$(CByte(Gl_TbForet(Cd).Chk_Feuillus)) & " " &
                    Str$(Gl_TbForet(Cd).PC_Coniferes) & " " & Str$(Gl_TbForet(Cd).Pc_Feuillus) & " " & Str$(Gl_TbForet(Cd).Haut_Moy_Coniferes) & " " & Str$(Gl_TbForet(Cd).Haut_Moy_Feuillus)
                    PrintLine(CFich, E)
                    E = "      " & Chr(34) & Gl_TbForet(Cd).Comments & Chr(34)
                    PrintLine(CFich, E)

            End Select

            ' A route's points form a chain in Sais_TbRtPt, from PtrDeb through each PtrSuiv to
            ' PtrFin, not a contiguous block.
            CcSais = Sais_TbRt(Cc).PtrDeb
            CFin = Sais_TbRt(Cc).PtrFin

            ' A route with no points writes no point lines, and its PtrDeb is never followed.
            If Sais_TbRt(Cc).NbPts = 0 Then Continue For

            Do

                E = "      " & Str$(Sais_TbRtPt(CcSais).X) & " " & Str$(Sais_TbRtPt(CcSais).Y)

                PrintLine(CFich, E)
                ' The end test comes after the write, so the PtrFin point is written exactly once.
                If CcSais = CFin Then Exit Do
                CcSais = Sais_TbRtPt(CcSais).PtrSuiv

            Loop

        Next

    End If

    Application.DoEvents()

    ' ecriture objet
    E = "0200 " & Str$(Sais_Jmax_TbS_Objet)

    ' Object count. Each object then takes three lines: its quoted file path, a line of numbers,
    ' and its quoted comment.
    PrintLine(CFich, E)

    If Sais_Jmax_TbS_Objet <> 0 Then

        For Cc = 1 To Sais_Jmax_TbS_Objet

            E = "      " & Chr(34) & Sais_TbS_Objet(Cc).DirFicObjet & Chr(34)
            PrintLine(CFich, E)

            E = "      " & Str$(Sais_TbS_Objet(Cc).CoeffDim) & " " & Str$(Sais_TbS_Objet(Cc).Rotation) & " " & Str$(Sais_TbS_Objet(Cc).Altitude) & " " &
            Str$(CByte(Sais_TbS_Objet(Cc).Chk_AffDetail)) & " " & Str$(Sais_TbS_Objet(Cc).PosXBmp) & " " & Str$(Sais_TbS_Objet(Cc).PosYBmp)
            PrintLine(CFich, E)
            E = "      " & Chr(34) & Sais_TbS_Objet(Cc).Comments & Chr(34)
            PrintLine(CFich, E)

        Next

    End If

    ' Terminator line. PInit_Load stops after the last object and never reads it.
    E = "End"
    PrintLine(CFich, E)
    ' Closing the file flushes the buffered output to disk.
    FileClose(CFich)

    Application.DoEvents()

    Frm.Fram_creat_2500.Visible = False
    Cursor.Current = Cursors.Default

    ' Gl_Inhibe_Api goes back to 0 once the file is closed.
    Gl_Inhibe_Api = 0

End Sub


''' <summary>
''' Marks the bitmap as not shown and no project as loaded, so PInit_Save does nothing until a
''' project is loaded again.
''' </summary>
Public Sub PInit_RazFlagsDemar()

    Sais_FlBmp_Aff = 0
    Gl_FlProCharge = 0

    PSais_RAZ_FlFonctions()

    Sais_Fl_Rect_calc = False

End Sub


''' <summary>
''' Same as PInit_LecTxt1 but leaves the cursor at column 5, past the four-character record code of
''' header lines. Data lines start with six spaces, which Pinit_Z and PInit_Libel skip.
''' </summary>
Public Sub PInit_LecTxt5(ByRef NbFile As Short)

    '   Read File

    Do
        Gl_E = LineInput(NbFile)
        Gl_lgE = CShort(Len(Gl_E))

    Loop While Gl_lgE = 0

    Gl_JD = 5

End Sub


''' <summary>
''' Reads a project file into the global project fields, the route and point tables, the per-type
''' descriptor tables and the object table, in the order PInit_Save wrote them. On a bad version tag
''' or a missing section marker it shows an error, sets Gl_ErrLoad to 1 and closes the file.
''' </summary>
Public Sub PInit_Load(ByRef WFileLoad)

    Dim WChkVisu3D As Boolean

    Dim Cc As Integer
    Dim Cb As Integer
    Dim CNumFile As Short
    Dim WRt As Double
    Dim CPt As Integer

    Dim CPtrDescr As Integer
    Dim SaisTbObj1 As Integer

    Dim Wobjet As String

    ' Cleared first so that PInit_EndLoad sees 0 unless this load fails.
    Gl_ErrLoad = 0

    CNumFile = CShort(FreeFile())
    FileOpen(CNumFile, WFileLoad, OpenMode.Input)
    PInit_LecTxt5(CNumFile)
    Pinit_Z()
    ' The first token of line "0000" must begin with "V". Otherwise error 30 is shown and the load
    ' is abandoned.
    If Mid$(Gl_R, 1, 1) <> "V" Then Gl_ResFicerr = AffErreur(30) : GoTo Pinit_Load1
    ' Three characters after the "V" are read as a number. "V1.0" gives Val("1.0") = 1, and
    ' anything above 5 is rejected.
    WRt = Val(Mid$(Gl_R, 2, 3))

    If WRt > 5 Then Gl_ResFicerr = AffErreur(30) : GoTo Pinit_Load1

    ' Gl_Inhibe_Api stays at 1 for the load and is set back to 0 on both exit paths.
    Gl_Inhibe_Api = 1
    Cursor.Current = Cursors.WaitCursor

    ' Line "0002" is read only to move past it.
    PInit_LecTxt5(CNumFile)             '0002
    PInit_LecTxt5(CNumFile)             '0020

    ' The map path is read as a quoted label starting at column 5.
    PInit_Libel()                       'carte
    Gl_Pro_Carte = Gl_R

    PInit_LecTxt5(CNumFile)             '0021 2048 1024
    Pinit_Z()
    ' Width and height are the second and third tokens of the "0021" line.
    Gl_Pro_LargeurBmpIn = CInt(Val(Gl_R))
    Pinit_Z()
    Gl_Pro_HauteurBmpIn = CInt(Val(Gl_R))

    'Airport Directory
    PInit_LecTxt5(CNumFile)
    Pinit_Z()
    Gl_Pro_Airport_Dir = Val(Gl_R)

    PInit_LecTxt5(CNumFile)
    PInit_Libel()
    Gl_Pro_Airport = Gl_R

    'repe Dir_Compil
    PInit_LecTxt5(CNumFile)
    PInit_Libel()
    Gl_Pro_Dir_Compilation = Gl_R

    ' centre Cadrage
    PInit_LecTxt5(CNumFile)             '0031
    Pinit_Z()                           'Chk_CenterCadrage
    ' Any nonzero value, such as the 1 written by PInit_Save, sets the centring flag.
    If CDbl(Gl_R) = 0 Then
        Gl_Pro_Chk_CenterCadrage = False
    Else
        Gl_Pro_Chk_CenterCadrage = True
    End If

    ' These six tokens follow the flag in the order written: centre X and Y, centre longitude and
    ' latitude, then metres per pixel in longitude and latitude.
    Pinit_Z() : Gl_Pro_XCenterTrack = Val(Gl_R)
    Pinit_Z() : Gl_Pro_YCenterTrack = Val(Gl_R)

    Pinit_Z() : Gl_Pro_LonDecCenterTrack = Val(Gl_R)
    Pinit_Z() : Gl_Pro_LatDecCenterTrack = Val(Gl_R)

    Pinit_Z() : Gl_Pro_LonMparPixel = Val(Gl_R)
    Pinit_Z() : Gl_Pro_LatMparPixel = Val(Gl_R)

    'Gl_Pro_Point Cadrages
    PInit_LecTxt5(CNumFile)
    ' The "0040" line holds, in order: west then east point in decimal lon/lat, west then east
    ' point in pixels, and the UTM origin X, Y and zone.
    Pinit_Z() : Gl_Pro_LonDecPtOuest = Val(Gl_R)
    Pinit_Z() : Gl_Pro_LatDecPtOuest = Val(Gl_R)

    Pinit_Z() : Gl_Pro_LonDecPtEst = Val(Gl_R)
    Pinit_Z() : Gl_Pro_LatDecPtEst = Val(Gl_R)

    Pinit_Z() : Gl_Pro_XptOuest = Val(Gl_R)
    Pinit_Z() : Gl_Pro_YptOuest = Val(Gl_R)

    Pinit_Z() : Gl_Pro_XptEst = Val(Gl_R)
    Pinit_Z() : Gl_Pro_YptEst = Val(Gl_R)

    Pinit_Z() : Gl_Pro_UTMxOrig = Val(Gl_R)
    Pinit_Z() : Gl_Pro_UTMyOrig = Val(Gl_R)
    ' The zone stays a string, so it is taken from Gl_R without Val.
    Pinit_Z() : Gl_Pro_UTMzoneOrig = Gl_R

    ' Traitement des Routes

    CPt = 0
    PInit_LecTxt5(CNumFile)
    ' The test is on Gl_E, the raw line, and not on a token. Any line other than "0100" here means
    ' the file is out of step, and error 31 is shown.
    If Mid$(Gl_E, 1, 4) <> "0100" Then Gl_ResFicerr = AffErreur(31) : GoTo Pinit_Load1
    Pinit_Z()
    Sais_JMaxRt = CInt(Val(Gl_R))
    Pinit_Z()
    Sais_RtNr_Max = CInt(Val(Gl_R))
    Pinit_Z()
    Sais_JMaxRtPt = CInt(Val(Gl_R))

    ' The route table gets headroom of a tenth plus 50 slots. For 120 routes that is 120 + 12 + 50
    ' = 182.
    Sais_JAllocTbRt = Sais_JMaxRt + Sais_JMaxRt \ 10 + 50
    ReDim Sais_TbRt(Sais_JAllocTbRt)

    ' The point table gets a tenth more than the count, so 1000 points give 1100 slots. A project
    ' with no points still gets 100 slots.
    Sais_JAllocTbRtPt = Sais_JMaxRtPt + Sais_JMaxRtPt \ 10
    If Sais_JAllocTbRtPt = 0 Then Sais_JAllocTbRtPt = 100
    ReDim Sais_TbRtPt(Sais_JAllocTbRtPt)

    ' Init Description
    ' Init Planeur
    Gl_Jmax_TbPlaneur = 0
    ' Each per-type descriptor table is emptied (count 0) and given a small first allocation
    ' before this file's descriptors are appended.
    Gl_Jalloc_TbPlaneur = 5
    ReDim Gl_TbPlaneur(Gl_Jalloc_TbPlaneur)
    ' Init Forets
    Gl_Jmax_TbForet = 0
    Gl_Jalloc_TbForet = 5
    ReDim Gl_TbForet(Gl_Jalloc_TbForet)
    ' Init Piste
    Gl_Jmax_TbPiste = 0
    Gl_Jalloc_TbPiste = 3
    ReDim Gl_TbPiste(Gl_Jalloc_TbPiste)
    ' Init Ligne
    Gl_Jmax_TbLigne = 0
    Gl_Jalloc_TbLigne = 20
    ReDim Gl_TbLigne(Gl_Jalloc_TbLigne)
    ' Init Park
    Gl_Jmax_TbPark = 0
    Gl_Jalloc_TbPark = 20
    ReDim Gl_TbPark(Gl_Jalloc_TbPark)

    If Sais_JMaxRt <> 0 Then

        For Cc = 1 To Sais_JMaxRt

            ' Lecture traitement des descripteurs de Routes

            PInit_LecTxt5(CNumFile)
            Pinit_Z()
            ' The type code read here chooses which descriptor block follows, and so how many
            ' lines to read next.
            Sais_TbRt(Cc).TypeObjet = CByte(Val(Gl_R))
            Pinit_Z()
            Sais_TbRt(Cc).Nr = CInt(Val(Gl_R))
            Pinit_Z()
            Sais_TbRt(Cc).NbPts = CInt(Val(Gl_R))

            ' init descriptif Piste/Ligne etc..
            Select Case Sais_TbRt(Cc).TypeObjet

                Case TypeObjet.E_Piste

                    PInit_LecTxt5(CNumFile)
                    ' Runway values go into the staging record Gl_S_Piste. PSais_Add_NewDescrLig
                    ' then appends them by type, and the index it leaves in CPtrDescr links the
                    ' route to its descriptor.
                    Pinit_Z() : Gl_S_Piste.Longueur = Val(Gl_R)
                    Pinit_Z() : Gl_S_Piste.Largeur = Val(Gl_R)
                    Pinit_Z() : Gl_S_Piste.Dir = Val(Gl_R)
                    Pinit_Z() : Gl_S_Piste.Type_Surface = CInt(Val(Gl_R))

                    PInit_LecTxt5(CNumFile)
                    Pinit_Z() : Gl_S_Piste.XminExtern = Val(Gl_R)
                    Pinit_Z() : Gl_S_Piste.YminExtern = Val(Gl_R)
                    Pinit_Z() : Gl_S_Piste.XmaxExtern = Val(Gl_R)
                    Pinit_Z() : Gl_S_Piste.YMaxExtern = Val(Gl_R)

                    PInit_LecTxt5(CNumFile)
                    Pinit_Z() : Gl_S_Piste.XminIntern = Val(Gl_R)
                    Pinit_Z() : Gl_S_Piste.YminIntern = Val(Gl_R)
                    Pinit_Z() : Gl_S_Piste.XmaxIntern = Val(Gl_R)
                    Pinit_Z() : Gl_S_Piste.YmaxIntern = Val(Gl_R)

                    PInit_LecTxt5(CNumFile)
                    Pinit_Z() : Gl_S_Piste.LongueurRef = Val(Gl_R)
                    Pinit_Z() : Gl_S_Piste.LargeurRef = Val(Gl_R)
                    Pinit_Z() : Gl_S_Piste.FlTransp = CByte(Val(Gl_R))

                    PInit_LecTxt5(CNumFile)
                    Pinit_Z() : Gl_S_Piste.XBmpRefCenter = Val(Gl_R)
                    Pinit_Z() : Gl_S_Piste.YBmpRefCenter = Val(Gl_R)

                    PInit_LecTxt5(CNumFile)
                    ' Texture, texture number and comments are each a quoted label on a line of
                    ' its own.
                    PInit_Libel()
                    Gl_S_Piste.Texture = Gl_R
                    PInit_LecTxt5(CNumFile)
                    PInit_Libel()
                    Gl_S_Piste.SNumTex = Gl_R
                    PInit_LecTxt5(CNumFile)
                    PInit_Libel()
                    Gl_S_Piste.Comments = Gl_R

                    PSais_Add_NewDescrLig(Sais_TbRt(Cc).TypeObjet, CPtrDescr)
                    Sais_TbRt(Cc).PtrDescr = CPtrDescr

                Case TypeObjet.E_Park
                    PInit_LecTxt5(CNumFile)
                    Pinit_Z() : Gl_S_Park.Resolution = Val(Gl_R)
                    Pinit_Z() : Gl_S_Park.Rotation = Val(Gl_R)
                    PInit_LecTxt5(CNumFile)
                    PInit_Libel()
                    Gl_S_Park.Texture = Gl_R
                    PInit_LecTxt5(CNumFile)
                    PInit_Libel()
                    Gl_S_Park.Comments = Gl_R
                    PSais_Add_NewDescrLig(Sais_TbRt(Cc).TypeObjet, CPtrDescr)
                    Sais_TbRt(Cc).PtrDescr = CPtrDescr

                ' The closed-line flag is stored as 0 or 255, so any nonzero value gives True.
                Case TypeObjet.E_Ligne
                    PInit_LecTxt5(CNumFile)
                    Pinit_Z() : Gl_S_Ligne.Opt_Type = CByte(Val(Gl_R))
                    Pinit_Z() : Gl_S_Ligne.Chk_Ferme = Val(Gl_R) <> 0
                    PInit_LecTxt5(CNumFile)
                    PInit_Libel()
                    Gl_S_Ligne.Comments = Gl_R
                    PSais_Add_NewDescrLig(Sais_TbRt(Cc).TypeObjet, CPtrDescr)
                    Sais_TbRt(Cc).PtrDescr = CPtrDescr

                Case TypeObjet.E_Planeur
                    PInit_LecTxt5(CNumFile)
                    Pinit_Z() : Gl_S_Planeur.Type_Surface = CInt(Val(Gl_R))
                    PInit_LecTxt5(CNumFile)
                    PInit_Libel()
                    Gl_S_Planeur.Comments = Gl_R
                    PSais_Add_NewDescrLig(Sais_TbRt(Cc).TypeObjet, CPtrDescr)
                    Sais_TbRt(Cc).PtrDescr = CPtrDescr

                Case TypeObjet.E_TextureSol
                    PInit_LecTxt5(CNumFile)
                    Pinit_Z() : Gl_S_TextureSol.Transp = CShort(Val(Gl_R))
                    Pinit_Z() : Gl_S_TextureSol.DimTexture = CShort(Val(Gl_R))
                    Pinit_Z() : Gl_S_TextureSol.Coeff = Val(Gl_R)
                    PInit_LecTxt5(CNumFile)
                    PInit_Libel()
                    Gl_S_TextureSol.Comments = Gl_R
                    PSais_Add_NewDescrLig(Sais_TbRt(Cc).TypeObjet, CPtrDescr)
                    Sais_TbRt(Cc).PtrDescr = CPtrDescr

                ' Any type code not matched above is read as a forest, the same way PInit_Save
                ' writes it.
                Case Else     ' 6
                    PInit_LecTxt5(CNumFile)
                    Pinit_Z() : Gl_S_Foret.Opt_Densite = CByte(Val(Gl_R))
                    Pinit_Z() : Gl_S_Foret.Chk_Coniferes = Val(Gl_R) <> 0
                    Pinit_Z() : Gl_S_Foret.Chk_Feuillus = Val(Gl_R) <> 0
                    Pinit_Z() : Gl_S_Foret.PC_Coniferes = Val(Gl_R)
                    Pinit_Z() : Gl_S_Foret.Pc_Feuillus = Val(Gl_R)
                    Pinit_Z() : Gl_S_Foret.Haut_Moy_Coniferes = Val(Gl_R)
                    Pinit_Z() : Gl_S_Foret.Haut_Moy_Feuillus = Val(Gl_R)
                    PInit_LecTxt5(CNumFile)
                    PInit_Libel()
                    Gl_S_Foret.Comments = Gl_R
                    PSais_Add_NewDescrLig(Sais_TbRt(Cc).TypeObjet, CPtrDescr)
                    Sais_TbRt(Cc).PtrDescr = CPtrDescr

            End Select

            ' A route with no points keeps 0 in both ends of its chain.
            Sais_TbRt(Cc).PtrDeb = 0
            Sais_TbRt(Cc).PtrFin = 0

            If Sais_TbRt(Cc).NbPts <> 0 Then

                For Cb = 1 To Sais_TbRt(Cc).NbPts

                    PInit_LecTxt5(CNumFile)
                    ' CPt runs on across every route, so points are packed from index 1 in file
                    ' order. A 3-point route after a 2-point route gets indices 3 to 5.
                    CPt = CPt + 1

                    If Cb = 1 Then Sais_TbRt(Cc).PtrDeb = CPt

                    Sais_TbRt(Cc).PtrFin = CPt

                    Pinit_Z() : Sais_TbRtPt(CPt).X = Val(Gl_R)
                    Pinit_Z() : Sais_TbRtPt(CPt).Y = Val(Gl_R)

                    Sais_TbRtPt(CPt).PtrPrec = 0

                    If Cb <> 1 Then
                        ' Each point is linked both ways to the one before it. The first point has
                        ' PtrPrec 0 and the last has PtrSuiv 0, which matches the walk in
                        ' PInit_Save.
                        Sais_TbRtPt(CPt).PtrPrec = CPt - 1
                        Sais_TbRtPt(CPt - 1).PtrSuiv = CPt
                    End If

                    Sais_TbRtPt(CPt).PtrSuiv = 0

                Next

            End If

        Next

    End If

    ' The count of points actually read replaces the count from the "0100" header.
    Sais_JMaxRtPt = CPt

    ' Description des objets
    PInit_LecTxt5(CNumFile)
    ' The object section must start with a "0200" line. Otherwise error 31 is shown.
    If Mid$(Gl_E, 1, 4) <> "0200" Then Gl_ResFicerr = AffErreur(31) : GoTo Pinit_Load1

    Pinit_Z()
    Sais_Jmax_TbS_Objet = CInt(Val(Gl_R))

    ' The object table gets 100 spare slots and Sais_TbObj1 gets 50 spare slots. The segment table
    ' always gets 100000 slots, whatever the object count.
    Sais_Jalloc_TbS_Objet = Sais_Jmax_TbS_Objet + 100
    ReDim Sais_TbS_Objet(Sais_Jalloc_TbS_Objet)

    Sais_Jmax_TbObj1 = 0
    Sais_Jalloc_TbObj1 = Sais_Jmax_TbS_Objet + 50
    ReDim Sais_TbObj1(Sais_Jalloc_TbObj1)

    Sais_Jmax_TbSegAffObj = 0
    Sais_Jalloc_TbSegAffObj = 100000
    ReDim Sais_TbSegAffObj(Sais_Jalloc_TbSegAffObj)

    If Sais_Jmax_TbS_Objet <> 0 Then

        For Cb = 1 To Sais_Jmax_TbS_Objet

            ' Lecture traitement des objets

            PInit_LecTxt5(CNumFile)         ' 0200

            ' The object's file path is the quoted label on the first of its three lines.
            PInit_Libel()
            Wobjet = Gl_R

            Sais_TbS_Objet(Cb).DirFicObjet = Wobjet

            '     Constitution de la table Sais_TbObj1 Vecteurs X,Y,Z de l'objet Wobjet
            Psais_creat_newObj1(Wobjet, WChkVisu3D, SaisTbObj1)
            ' Psais_creat_newObj1 reports through WChkVisu3D whether the object file was found,
            ' and through SaisTbObj1 the slot of its vector data. A missing object shows a
            ' message, but loading goes on.
            Sais_TbS_Objet(Cb).PtrTbObj1 = SaisTbObj1
            Sais_TbS_Objet(Cb).blObjetExists = WChkVisu3D
            ' Si l'objet n'existe pas
            If WChkVisu3D = False Then
                MsgBox(Sys_Lang("Err0001") & " " & Wobjet)
            End If

            PInit_LecTxt5(CNumFile)
            ' Numbers in the order written: size factor, rotation, altitude, detail flag, then X
            ' and Y on the bitmap.
            Pinit_Z() : Sais_TbS_Objet(Cb).CoeffDim = Val(Gl_R)
            Pinit_Z() : Sais_TbS_Objet(Cb).Rotation = Val(Gl_R)
            Pinit_Z() : Sais_TbS_Objet(Cb).Altitude = Val(Gl_R)
            Pinit_Z() : Sais_TbS_Objet(Cb).Chk_AffDetail = Val(Gl_R) <> 0
            Pinit_Z() : Sais_TbS_Objet(Cb).PosXBmp = Val(Gl_R)
            Pinit_Z() : Sais_TbS_Objet(Cb).PosYBmp = Val(Gl_R)

            PInit_LecTxt5(CNumFile)
            PInit_Libel() : Sais_TbS_Objet(Cb).Comments = Gl_R

        Next Cb
    End If

    ' A successful load jumps over the error block, so Gl_ErrLoad stays 0.
    GoTo Pinit_Load10

' Shared exit for format errors. Gl_ErrLoad = 1 tells PInit_EndLoad to stop.
Pinit_Load1:

    Gl_ErrLoad = 1
    FileClose(CNumFile)
    Gl_Inhibe_Api = 0
    Exit Sub

Pinit_Load10:

    FileClose(CNumFile)
    Gl_Inhibe_Api = 0
    Exit Sub

End Sub


''' <summary>
''' Loads a project, then checks the map bitmap, copies the project file to a backup, builds the
''' display bitmaps, records the file in the recent list and enables the project commands. Each step
''' runs only if the one before it succeeded.
''' </summary>
Public Sub PInit_EndLoad(ByRef WFicLoad As String)

    Dim FlErCarte As Boolean
    Dim WFicbak As String
    Dim Bmp As System.Drawing.Bitmap = Nothing

    PInit_Load(WFicLoad)

    ' PInit_Load may have left the wait cursor on, so it is restored before giving up.
    If Gl_ErrLoad <> 0 Then
        Cursor.Current = Cursors.Default
        Exit Sub
    End If

    ' A freshly loaded project starts with no unsaved changes.
    Sais_FlModProjet = 0

    Try
        ' FlErCarte = True here means the map is usable. It becomes False if the map cannot be
        ' opened or is in the wrong format.
        FlErCarte = True
        ' The Bitmap constructor throws if the file is missing or is not an image it can read,
        ' which the Catch turns into a failed check.
        Bmp = New System.Drawing.Bitmap(Gl_Pro_Carte)
    Catch exp As Exception
        FlErCarte = False
    End Try

    If FlErCarte = True Then
        ' Only 24-bit RGB maps are accepted, so a 32-bit or paletted image fails the check.
        If Bmp.PixelFormat <> System.Drawing.Imaging.PixelFormat.Format24bppRgb Then FlErCarte = False
    End If

    ' On failure the method returns before Gl_FlProCharge is set and before any command is
    ' enabled.
    If FlErCarte = False Then
        MsgBox(Sys_Lang("Err0002") & " " & Gl_Pro_Carte)
        If Bmp IsNot Nothing Then Bmp.Dispose()
        Exit Sub
    End If

    ' The bitmap was opened only for the check. Disposing it releases the lock that a file-based
    ' Bitmap keeps on the map file.
    Bmp.Dispose()

    Application.DoEvents()

    ' Sauvegarde dernier file charge
    WFicbak = Mid$(WFicLoad, 1, Len(WFicLoad) - 3) & "bak"

    ' The backup name replaces the last three characters of the path with "bak", so "proj.txt"
    ' becomes "proj.bak". An old backup is deleted first because File.Copy without overwrite
    ' throws if the target exists.
    If System.IO.File.Exists(WFicbak) Then
        System.IO.File.Delete(WFicbak)
    End If

    System.IO.File.Copy(WFicLoad, WFicbak)

    ' Scroll setup runs before the display bitmaps are sized from Pic's client area.
    PSais_DebScroll()

    ' Both bitmaps take the size of Pic's client area; the shown one is 32-bit, as Mono's PictureBox
    ' does not draw a 24-bit image.
    Gl_Bitmap_PicOr = New System.Drawing.Bitmap(Frm.Pic.ClientRectangle.Width, Frm.Pic.ClientRectangle.Height, System.Drawing.Imaging.PixelFormat.Format24bppRgb)
    Gl_Bitmap_PicMod = New System.Drawing.Bitmap(Frm.Pic.ClientRectangle.Width, Frm.Pic.ClientRectangle.Height, System.Drawing.Imaging.PixelFormat.Format32bppRgb)
    ' This Graphics object draws on the 32-bit display bitmap and is kept in a global alongside
    ' it.
    Gl_Graphics_Bitmap_PicMod = System.Drawing.Graphics.FromImage(Gl_Bitmap_PicMod)

    ' Called only once both display bitmaps and their Graphics exist.
    PSais_LoadWPic()

    ' The project counts as loaded only from here on, and only from then on does PInit_Save write
    ' anything.
    Gl_FlProCharge = 1
    ' Opt 1 moves this file to the top of the recent list and rewrites the ini file and the menu.
    PInit_Maj_MnuFiles(WFicLoad, 1)

    Frm.Text = "AptCndrX V5.0.0 13/03/2010  " & WFicLoad
    PInit_EnabledMnuButton_Sais_ChrgtFilFait()

    Gl_FlFrm_NewEnCreation = 0
    Sais_InhibitMove_Termine = 1

    ' Loading ends in route-entry mode.
    Pcmd_Saisie_Routes()

End Sub


''' <summary>
''' Sets the main window's menu captions and toolbar tooltips from the language table. Each key is
''' the control's own path, such as "Frm.Mnu_File".
''' </summary>
Public Sub Pinit_AffLang_Frm()

    ' Affiche tous les blocs de la form Frm en fonction des mots du fichier de langue

    Frm.Mnu_File.Text = Sys_Lang("Frm.Mnu_File")
    Frm.Mnu_File_Close.Text = Sys_Lang("Frm.Mnu_File_Close")

    Frm.Mnu_File_Enreg.Text = Sys_Lang("Frm.Mnu_File_Enreg")
    Frm.Mnu_File_Enreg_Sous.Text = Sys_Lang("Frm.Mnu_File_Enreg_Sous")
    Frm.Mnu_File_New.Text = Sys_Lang("Frm.Mnu_File_New")

    Frm.Mnu_File_Open.Text = Sys_Lang("Frm.Mnu_File_Open")
    Frm.Mnu_File_Quit.Text = Sys_Lang("Frm.Mnu_File_Quit")

    Frm.Mnu_Param.Text = Sys_Lang("Frm.Mnu_Param")

    Frm.Mnu_Param_File.Text = Sys_Lang("Frm.Mnu_Param_File")
    Frm.Mnu_Param_Gene.Text = Sys_Lang("Frm.Mnu_Param_Gene")
    Frm.Mnu_Reinit.Text = Sys_Lang("Frm.Mnu_Reinit")

    Frm.Mnu_Tools.Text = Sys_Lang("Frm.Mnu_Tools")

    Frm.Mnu_Tool_CvLL.Text = Sys_Lang("Frm.Mnu_Tool_CvLL")

    Frm.Cmd_New.ToolTipText = Sys_Lang("Frm.Cmd_New.ToolTipText")
    Frm.Cmd_Save.ToolTipText = Sys_Lang("Frm.Cmd_Save.ToolTipText")
    Frm.Cmd_AffBmp.ToolTipText = Sys_Lang("Frm.Cmd_AffBmp.ToolTipText")

    Frm.Cmd_ZPlus.ToolTipText = Sys_Lang("Frm.Cmd_ZPlus.ToolTipText")
    Frm.Cmd_ZMoins.ToolTipText = Sys_Lang("Frm.Cmd_ZMoins.ToolTipText")

    Frm.Cmd_API.ToolTipText = Sys_Lang("Frm.Cmd_API.ToolTipText")

    Frm.Cmd_Help.ToolTipText = Sys_Lang("Frm.Cmd_Help.ToolTipText")

    Frm.Cmd_Saisie_Objet.ToolTipText = Sys_Lang("Frm.Cmd_Saisie_Objet.ToolTipText")
    Frm.Cmd_New_Objet.ToolTipText = Sys_Lang("Frm.Cmd_New_Objet.ToolTipText")
    Frm.Cmd_Sel_Objet.ToolTipText = Sys_Lang("Frm.Cmd_Sel_Objet.ToolTipText")

    Frm.Cmd_Saisie_Routes.ToolTipText = Sys_Lang("Frm.Cmd_Saisie_Routes.ToolTipText")
    Frm.Cmd_New_Route.ToolTipText = Sys_Lang("Frm.Cmd_New_Route.ToolTipText")
    Frm.Cmd_Sel_Route.ToolTipText = Sys_Lang("Frm.Cmd_Sel_Route.ToolTipText")
    Frm.Cmd_Sel_Pt_Route.ToolTipText = Sys_Lang("Frm.Cmd_Sel_Pt_Route.ToolTipText")
    Frm.Cmd_Extr_Pt_Route.ToolTipText = Sys_Lang("Frm.Cmd_Extr_Pt_Route.ToolTipText")
    Frm.Cmd_Ins_Pt_Route.ToolTipText = Sys_Lang("Frm.Cmd_Ins_Pt_Route.ToolTipText")
    Frm.Cmd_DupLig.ToolTipText = Sys_Lang("Frm.Cmd_DupLig.ToolTipText")
    Frm.Cmd_CpeLig.ToolTipText = Sys_Lang("Frm.Cmd_CpeLig.ToolTipText")
    Frm.Cmd_Tabul.ToolTipText = Sys_Lang("Frm.Cmd_Tabul.ToolTipText")

    Frm.Cmd_Centre_Bmp.ToolTipText = Sys_Lang("Frm.Cmd_Centre_Bmp.ToolTipText")
    Frm.Cmd_Sup_Route_Ou_Pt.ToolTipText = Sys_Lang("Frm.Cmd_Sup_Route_Ou_Pt.ToolTipText")

    Frm.Fram_Compile.Text = Sys_Lang("Frm.Fram_Compile.Text")

End Sub


''' <summary>
''' Sets the captions of the route form's type options and of each type's detail panel from the
''' language table, using "Frm_Route." plus the control name as the key.
''' </summary>
Public Sub PInit_AffLang_Frm_Route()

    ' Affiche tous les blocs de la form Frm_Route en fonction des mots du fichier de langue

    Frm_Route.Text = Sys_Lang("Frm_Route")

    Frm_Route.Fram_Opt_Surf_Tot.Text = Sys_Lang("Frm_Route.Fram_Opt_Surf_Tot")
    Frm_Route.Opt_Piste.Text = Sys_Lang("Frm_Route.Opt_Piste")
    Frm_Route.Opt_Park.Text = Sys_Lang("Frm_Route.Opt_Park")
    Frm_Route.Opt_Ligne.Text = Sys_Lang("Frm_Route.Opt_Ligne")
    Frm_Route.Opt_Planeur.Text = Sys_Lang("Frm_Route.Opt_Planeur")
    Frm_Route.Opt_TextureSol.Text = Sys_Lang("Frm_Route.Opt_TextureSol")
    Frm_Route.Opt_Foret.Text = Sys_Lang("Frm_Route.Opt_Foret")

    Frm_Route.S_Ligne.Text = Sys_Lang("Frm_Route.S_Ligne")
    Frm_Route.S_Ligne_Chk_Ferme.Text = Sys_Lang("Frm_Route.S_Ligne_Chk_Ferme")
    Frm_Route.S_Ligne_L_Comments.Text = Sys_Lang("Frm_Route.S_Ligne_L_Comments")

    Frm_Route.S_Piste.Text = Sys_Lang("Frm_Route.S_Piste")
    Frm_Route.S_piste_Label_Dim_Ref.Text = Sys_Lang("Frm_Route.S_piste_Label_Dim_Ref")
    Frm_Route.S_Piste_L_Longueur.Text = Sys_Lang("Frm_Route.S_Piste_L_Longueur")

    Frm_Route.S_Piste_L_Largeur.Text = Sys_Lang("Frm_Route.S_Piste_L_Largeur")
    Frm_Route.S_Piste_L_Dir.Text = Sys_Lang("Frm_Route.S_Piste_L_Dir")
    Frm_Route.S_Piste_Fram_Type_Surf.Text = Sys_Lang("Frm_Route.S_Piste_Fram_Type_Surf")

    Frm_Route.S_Piste_Opt_Prairie.Text = Sys_Lang("Frm_Route.S_Piste_Opt_Prairie")

    Frm_Route.S_Piste_Opt_Asphalte.Text = Sys_Lang("Frm_Route.S_Piste_Opt_Asphalte")
    Frm_Route.S_Piste_Opt_Gazon.Text = Sys_Lang("Frm_Route.S_Piste_Opt_Gazon")

    Frm_Route.S_Piste_L_Comments.Text = Sys_Lang("Frm_Route.S_Piste_L_Comments")

    Frm_Route.S_Foret.Text = Sys_Lang("Frm_Route.S_Foret")
    Frm_Route.S_Foret_Fram_Density.Text = Sys_Lang("Frm_Route.S_Foret_Fram_Density")
    Frm_Route.S_Foret_Opt_Pop_Dense.Text = Sys_Lang("Frm_Route.S_Foret_Opt_Pop_Dense")
    Frm_Route.S_Foret_Opt_Pop_Moy.Text = Sys_Lang("Frm_Route.S_Foret_Opt_Pop_Moy")
    Frm_Route.S_Foret_Opt_Pop_Faible.Text = Sys_Lang("Frm_Route.S_Foret_Opt_Pop_Faible")
    Frm_Route.S_Foret_Fram_Repart.Text = Sys_Lang("Frm_Route.S_Foret_Fram_Repart")

    Frm_Route.S_Foret_Chk_Feuillus.Text = Sys_Lang("Frm_Route.S_Foret_Chk_Feuillus")
    Frm_Route.S_Foret_Chk_Coniferes.Text = Sys_Lang("Frm_Route.S_Foret_Chk_Coniferes")
    Frm_Route.S_Foret_L_PC.Text = Sys_Lang("Frm_Route.S_Foret_L_PC")
    Frm_Route.S_Foret_L_Haut_Moy.Text = Sys_Lang("Frm_Route.S_Foret_L_Haut_Moy")
    Frm_Route.S_Foret_L_Haut_Feuillus_Std.Text = Sys_Lang("Frm_Route.S_Foret_L_Haut_Feuillus_Std")
    Frm_Route.S_Foret_L_Haut_Coniferes_Std.Text = Sys_Lang("Frm_Route.S_Foret_L_Haut_Coniferes_Std")
    Frm_Route.S_Foret_L_Comments.Text = Sys_Lang("Frm_Route.S_Foret_L_Comments")

    Frm_Route.S_Park.Text = Sys_Lang("Frm_Route.S_Park")
    Frm_Route.S_Park_Label_Texture.Text = Sys_Lang("Frm_Route.S_Park_Label_Texture")
    Frm_Route.S_Park_L_Resolution.Text = Sys_Lang("Frm_Route.S_Park_L_Resolution")
    Frm_Route.S_Park_L_Resolution_Theor.Text = Sys_Lang("Frm_Route.S_Park_L_Resolution_Theor")
    Frm_Route.S_Park_L_Rotation.Text = Sys_Lang("Frm_Route.S_Park_L_Rotation")
    Frm_Route.S_Park_L_Comments.Text = Sys_Lang("Frm_Route.S_Park_L_Comments")

    Frm_Route.S_Objet.Text = Sys_Lang("Frm_Route.S_Objet")
    Frm_Route.Cmd_S_Objet_Change_Repertoire.Text = Sys_Lang("Frm_Route.Cmd_S_Objet_Change_Repertoire")
    Frm_Route.S_Objet_L_Dim.Text = Sys_Lang("Frm_Route.S_Objet_L_Dim")
    Frm_Route.S_Objet_L_Dim2.Text = Sys_Lang("Frm_Route.S_Objet_L_Dim2")

    Frm_Route.Chk_Visu3D.Text = Sys_Lang("Frm_Route.Chk_Visu3D")
    Frm_Route.S_Objet_L_Rdim.Text = Sys_Lang("Frm_Route.S_Objet_L_Rdim")

    Frm_Route.S_Objet_L_Rotation.Text = Sys_Lang("Frm_Route.S_Objet_L_Rotation")
    Frm_Route.S_Objet_L_HautM.Text = Sys_Lang("Frm_Route.S_Objet_L_HautM")
    Frm_Route.S_Objet_Chk_AffDetail.Text = Sys_Lang("Frm_Route.S_Objet_Chk_AffDetail")
    Frm_Route.S_Objet_L_Comments.Text = Sys_Lang("Frm_Route.S_Objet_L_Comments")

    Frm_Route.S_TextureSol.Text = Sys_Lang("Frm_Route.S_TextureSol")
    Frm_Route.S_TextureSol_Fram_Transp.Text = Sys_Lang("Frm_Route.S_TextureSol_Fram_Transp")
    Frm_Route.Opt_S_textureSol_Transp_0.Text = Sys_Lang("Frm_Route.Opt_S_textureSol_Transp_0")

    Frm_Route.S_TextureSol_L_Coeff.Text = Sys_Lang("Frm_Route.S_TextureSol_L_Coeff")

    Frm_Route.S_TextureSol_L_DimTex.Text = Sys_Lang("Frm_Route.S_TextureSol_L_DimTex")
    Frm_Route.S_TextureSol_L_Comments.Text = Sys_Lang("Frm_Route.S_TextureSol_L_Comments")

    Frm_Route.S_TextureSol_L_Background.Text = Sys_Lang("Frm_Route.S_TextureSol_L_Background")

    Frm_Route.S_Planeur.Text = Sys_Lang("Frm_Route.S_Planeur")
    Frm_Route.S_Planeur_L_Type_Surface.Text = Sys_Lang("Frm_Route.S_Planeur_L_Type_Surface")
    Frm_Route.S_Planeur_Opt_Prairie.Text = Sys_Lang("Frm_Route.S_Planeur_Opt_Prairie")

    Frm_Route.S_Planeur_Opt_Asphalte.Text = Sys_Lang("Frm_Route.S_Planeur_Opt_Asphalte")
    Frm_Route.S_Planeur_Opt_Gazon.Text = Sys_Lang("Frm_Route.S_Planeur_Opt_Gazon")
    Frm_Route.S_Planeur_L1.Text = Sys_Lang("Frm_Route.S_Planeur_L1")
    Frm_Route.S_Planeur_L2.Text = Sys_Lang("Frm_Route.S_Planeur_L2")
    Frm_Route.L_S_Planeur_Comments.Text = Sys_Lang("Frm_Route.L_S_Planeur_Comments")

End Sub


''' <summary>
''' Sets the API form's title and the captions of its generation checkboxes from the language table.
''' </summary>
Public Sub Pinit_AffLang_Frm_Api()

    ' Affiche tous les blocs de la form Frm_Api en fonction des mots du fichier de langue

    Frm_Api.Text = Sys_Lang("Frm_Api")

    Frm_Api.Fram_Gen.Text = Sys_Lang("Frm_Api.Fram_Gen")

    Frm_Api.Api_Chk_Gen_Objets.Text = Sys_Lang("Frm_Api.Api_Chk_Gen_Objets")
    Frm_Api.Api_Chk_Gen_Planeur.Text = Sys_Lang("Frm_Api.Api_Chk_Gen_Planeur")
    Frm_Api.Api_Chk_Gen_Piste.Text = Sys_Lang("Frm_Api.Api_Chk_Gen_Piste")
    Frm_Api.Api_Chk_Gen_Park.Text = Sys_Lang("Frm_Api.Api_Chk_Gen_Park")
    Frm_Api.Api_Chk_Gen_Lignes.Text = Sys_Lang("Frm_Api.Api_Chk_Gen_Lignes")
    Frm_Api.Api_Chk_Gen_TextureSol.Text = Sys_Lang("Frm_Api.Api_Chk_Gen_TextureSol")
    Frm_Api.Api_Chk_Gen_Foret.Text = Sys_Lang("Frm_Api.Api_Chk_Gen_Foret")
    Frm_Api.Api_Chk_Gen_Objets.Text = Sys_Lang("Frm_Api.Api_Chk_Gen_Objets")

End Sub


''' <summary>
''' Sets the project-parameters form's frame and label captions from the language table.
''' </summary>
Public Sub PInit_AffLang_Frm_PPRO()

    ' Affiche tous les blocs de la form Frm_PPro en fonction des mots du fichier de langue

    Frm_PPro.Text = Sys_Lang("Frm.ppro")
    Frm_PPro.Fram_ParmDeb.Text = Sys_Lang("Frm_PPro.Fram_ParmDeb")
    Frm_PPro.Lb_Projet.Text = Sys_Lang("Frm_PPro.Lb_Projet")

    Frm_PPro.Fram_Out.Text = Sys_Lang("Frm_PPro.Fram_Out")
    Frm_PPro.L_DirScene.Text = Sys_Lang("Frm_PPro.L_DirScene")
    Frm_PPro.L_Airport.Text = Sys_Lang("Frm_PPro.L_Airport")

    Frm_PPro.L_Lg_Piste.Text = Sys_Lang("Frm_PPro.L_Lg_Piste")
    Frm_PPro.L_Larg_Piste.Text = Sys_Lang("Frm_PPro.L_Larg_Piste")
    Frm_PPro.L_Dir.Text = Sys_Lang("Frm_PPro.L_Dir")

    Frm_PPro.Fram_Carte.Text = Sys_Lang("Frm_PPro.Fram_Carte")
    Frm_PPro.Lb_Tuile.Text = Sys_Lang("Frm_PPro.Lb_Tuile")

    Frm_PPro.Fram_Cadrage.Text = Sys_Lang("Frm_PPro.Fram_Cadrage")
    Frm_PPro.Fram_Pix_Center.Text = Sys_Lang("Frm_PPro.Fram_Pix_Center")
    Frm_PPro.Fram_CenterCadrage.Text = Sys_Lang("Frm_PPro.Fram_CenterCadrage")
    Frm_PPro.Fram_2ptsCadrage.Text = Sys_Lang("Frm_PPro.Fram_2ptsCadrage")

    Frm_PPro.L_Ouest.Text = Sys_Lang("Frm_PPro.L_Ouest")
    Frm_PPro.L_Est.Text = Sys_Lang("Frm_PPro.L_Est")
    Frm_PPro.Chk_CenterCadrage.Text = Sys_Lang("Frm_PPro.Chk_CenterCadrage")

End Sub


''' <summary>
''' Copies the text between the next pair of double quotes in Gl_E, starting the search at Gl_JD,
''' into Gl_R. For '0020 "my map"' with Gl_JD = 5, the first loop stops on the opening quote at 6,
''' the second collects "my map", and Gl_JD is left on the closing quote at 13.
''' </summary>
Public Sub PInit_Libel()

    ' Lit un libelle entre guillemets dans Gl_E

    Dim Cb As String

    ' Gl_R is emptied first, so a cursor past the end of the line gives an empty label.
    Gl_R = ""
    If Gl_JD > Gl_lgE Then Exit Sub
    Do
        Cb = Mid$(Gl_E, Gl_JD, 1)
        If Cb = Chr(34) Then Exit Do
        ' A line with no opening quote after Gl_JD yields an empty Gl_R.
        If Gl_JD >= Gl_lgE Then Exit Sub
        Gl_JD += 1
    Loop

    Do
        ' Without a closing quote the rest of the line becomes the label. A pair of adjacent
        ' quotes gives an empty label.
        If Gl_JD >= Gl_lgE Then Exit Sub
        Gl_JD += 1
        Cb = Mid$(Gl_E, Gl_JD, 1)
        If Cb = Chr(34) Then Exit Do
        Gl_R += Cb
    Loop

    Cb = ""

End Sub


''' <summary>
''' Sets the general-settings form's title and language choices from the language table.
''' </summary>
Public Sub PInit_AffLang_FrmG()

    ' Affiche tous les blocs de la form FrmG en fonction des mots du fichier de langue

    FrmG.Text = Sys_Lang("PGen_Titre_Frm")
    FrmG.Fram_Language.Text = Sys_Lang("PGen_Titre_Fram")
    FrmG.Opt_Fr.Text = Sys_Lang("PGen_Opt_FR")
    FrmG.Opt_Anglais.Text = Sys_Lang("PGen_Opt_US")

End Sub


''' <summary>
''' Sets the title, labels and close button of the coordinate form from the language table.
''' </summary>
Public Sub PInit_AffLang_Frm_CLL1()

    ' Affiche tous les blocs de la form Frm_CLL1 en fonction des mots du fichier de langue

    Frm_CLL1.Text = Sys_Lang("Frm_CLL1")
    Frm_CLL1.L_Lat.Text = Sys_Lang("Frm_CLL1.L_Lat")
    Frm_CLL1.L_Lon.Text = Sys_Lang("Frm_CLL1.L_Lon")
    Frm_CLL1.Cmd_Close.Text = Sys_Lang("Frm_CLL1.Cmd_Close")

End Sub


Public Sub PInit_Mod_Lig_Param()
End Sub


''' <summary>
''' Each IniReadValue supplies the default shown when the key is absent. Val turns unreadable text
''' into 0, and CByte, CShort and CInt then convert the result. Boolean settings are True for any
''' nonzero value.
''' </summary>
Public Sub PInit_Last_Updated_Read()

    '    Lit les dernieres valeurs modifiees qui seront affectees
    '    lors d'une nouvelle creation de ligne

    Gl_ini_Last_TypeObjet = CByte(Val(SYST.IniReadValue("AptCndrX", "Last_TypeObjet", "4", Base_ini)))

    Gl_ini_Last_S_Objet.DirFicObjet = SYST.IniReadValue("AptCndrX", "Last_S_Objet_DirFicObjet", "", Base_ini)
    Gl_ini_Last_S_Objet.CoeffDim = Val(SYST.IniReadValue("AptCndrX", "Last_S_Objet_CoeffDim", "1", Base_ini))
    Gl_ini_Last_S_Objet.Rotation = Val(SYST.IniReadValue("AptCndrX", "Last_S_Objet_Rotation", "0", Base_ini))
    Gl_ini_Last_S_Objet.Altitude = Val(SYST.IniReadValue("AptCndrX", "Last_S_Objet_Altitude", "0", Base_ini))
    Gl_ini_Last_S_Objet.Chk_AffDetail = Val(SYST.IniReadValue("AptCndrX", "Last_S_Objet_Chk_AffDetail", "0", Base_ini)) <> 0
    Gl_ini_Last_S_Objet.Comments = SYST.IniReadValue("AptCndrX", "Last_S_Objet_Comments", "", Base_ini)

    Gl_ini_Last_S_Piste.Type_Surface = CInt(Val(SYST.IniReadValue("AptCndrX", "Last_S_Piste_Type_Surface", "0", Base_ini)))
    Gl_ini_Last_S_Piste.Longueur = Val(SYST.IniReadValue("AptCndrX", "Last_S_Piste_Longueur", "800", Base_ini))
    Gl_ini_Last_S_Piste.Largeur = Val(SYST.IniReadValue("AptCndrX", "Last_S_Piste_Largeur", "60", Base_ini))
    Gl_ini_Last_S_Piste.Dir = Val(SYST.IniReadValue("AptCndrX", "Last_S_Piste_Dir", "180", Base_ini))
    Gl_ini_Last_S_Piste.Texture = SYST.IniReadValue("AptCndrX", "Last_S_Piste_Texture", "", Base_ini)
    Gl_ini_Last_S_Piste.SNumTex = SYST.IniReadValue("AptCndrX", "Last_S_Piste_SNumTex", "00", Base_ini)
    Gl_ini_Last_S_Piste.Comments = SYST.IniReadValue("AptCndrX", "Last_S_Piste_Comments", "", Base_ini)

    Gl_ini_Last_S_Piste.XminExtern = Val(SYST.IniReadValue("AptCndrX", "Last_S_Piste_XMinExtern", "0", Base_ini))
    Gl_ini_Last_S_Piste.YminExtern = Val(SYST.IniReadValue("AptCndrX", "Last_S_Piste_YminExtern", "0", Base_ini))
    Gl_ini_Last_S_Piste.XmaxExtern = Val(SYST.IniReadValue("AptCndrX", "Last_S_Piste_XmaxExtern", "148", Base_ini))
    Gl_ini_Last_S_Piste.YMaxExtern = Val(SYST.IniReadValue("AptCndrX", "Last_S_Piste_YmaxExtern", "2047", Base_ini))

    Gl_ini_Last_S_Piste.XminIntern = Val(SYST.IniReadValue("AptCndrX", "Last_S_Piste_XminIntern", "20", Base_ini))
    Gl_ini_Last_S_Piste.YminIntern = Val(SYST.IniReadValue("AptCndrX", "Last_S_Piste_YminIntern", "20", Base_ini))
    Gl_ini_Last_S_Piste.XmaxIntern = Val(SYST.IniReadValue("AptCndrX", "Last_S_Piste_XmaxIntern", "129", Base_ini))
    Gl_ini_Last_S_Piste.YmaxIntern = Val(SYST.IniReadValue("AptCndrX", "Last_S_Piste_YmaxIntern", "2028", Base_ini))

    Gl_ini_Last_S_Piste.LongueurRef = Val(SYST.IniReadValue("AptCndrX", "Last_S_Piste_LongueurRef", "1100", Base_ini))
    Gl_ini_Last_S_Piste.LargeurRef = Val(SYST.IniReadValue("AptCndrX", "Last_S_Piste_LargeurRef", "60", Base_ini))
    ' The runway transparency flag defaults to 60 and is stored as a byte.
    Gl_ini_Last_S_Piste.FlTransp = CByte(Val(SYST.IniReadValue("AptCndrX", "Last_S_Piste_FlTransp", "60", Base_ini)))

    Gl_ini_Last_S_Park.Resolution = Val(SYST.IniReadValue("AptCndrX", "Last_S_Park_Resolution", "0", Base_ini))
    Gl_ini_Last_S_Park.Rotation = Val(SYST.IniReadValue("AptCndrX", "Last_S_Park_Rotation", "0", Base_ini))
    Gl_ini_Last_S_Park.Texture = SYST.IniReadValue("AptCndrX", "Last_S_Park_Texture", "", Base_ini)
    Gl_ini_Last_S_Park.Comments = SYST.IniReadValue("AptCndrX", "Last_S_Park_Comments", "", Base_ini)

    Gl_ini_Last_S_Ligne.Opt_Type = CByte(Val(SYST.IniReadValue("AptCndrX", "Last_S_Ligne_Opt_Type", "0", Base_ini)))
    Gl_ini_Last_S_Ligne.Chk_Ferme = Val(SYST.IniReadValue("AptCndrX", "Last_S_Ligne_Ferme", "0", Base_ini)) <> 0
    Gl_ini_Last_S_Ligne.Comments = SYST.IniReadValue("AptCndrX", "Last_S_Ligne_Comments", "", Base_ini)

    Gl_ini_Last_S_Planeur.Type_Surface = CInt(Val(SYST.IniReadValue("AptCndrX", "Last_S_Planeur_Type_Surface", "0", Base_ini)))
    Gl_ini_Last_S_Planeur.Comments = SYST.IniReadValue("AptCndrX", "Last_S_Planeur_Comments", "", Base_ini)

    ' Texture size and transparency are held as Short, so a saved 2048 fits.
    Gl_ini_Last_S_TextureSol.Transp = CShort(Val(SYST.IniReadValue("AptCndrX", "Last_S_TextureSol_Transp", "128", Base_ini)))
    Gl_ini_Last_S_TextureSol.Coeff = Val(SYST.IniReadValue("AptCndrX", "Last_S_TextureSol_Coeff", "1", Base_ini))
    Gl_ini_Last_S_TextureSol.DimTexture = CShort(Val(SYST.IniReadValue("AptCndrX", "Last_S_TextureSol_DimTexture", "2048", Base_ini)))
    Gl_ini_Last_S_TextureSol.Comments = SYST.IniReadValue("AptCndrX", "Last_S_TextureSol_Comments", "", Base_ini)

    Gl_ini_Last_S_Foret.Opt_Densite = CByte(Val(SYST.IniReadValue("AptCndrX", "Last_S_Foret_Opt_Densite", "0", Base_ini)))
    Gl_ini_Last_S_Foret.Chk_Feuillus = Val(SYST.IniReadValue("AptCndrX", "Last_S_Foret_Chk_Feuillus", "0", Base_ini)) <> 0
    Gl_ini_Last_S_Foret.Chk_Coniferes = Val(SYST.IniReadValue("AptCndrX", "Last_S_Foret_Chk_Coniferes", "0", Base_ini)) <> 0
    Gl_ini_Last_S_Foret.Pc_Feuillus = Val(SYST.IniReadValue("AptCndrX", "Last_S_Foret_PC_Feuillus", "100", Base_ini))
    Gl_ini_Last_S_Foret.PC_Coniferes = Val(SYST.IniReadValue("AptCndrX", "Last_S_Foret_PC_Coniferes", "0", Base_ini))
    Gl_ini_Last_S_Foret.Haut_Moy_Coniferes = Val(SYST.IniReadValue("AptCndrX", "Last_S_Foret_Haut_Moy_Coniferes", "20", Base_ini))
    Gl_ini_Last_S_Foret.Haut_Moy_Feuillus = Val(SYST.IniReadValue("AptCndrX", "Last_S_Foret_Haut_Moy_Feuillus", "25", Base_ini))
    Gl_ini_Last_S_Foret.Comments = SYST.IniReadValue("AptCndrX", "Last_S_Foret_Comments", "", Base_ini)

    ' The seven API generation flags read here are the ones PInit_Write_Param_Api stores.
    Gl_Api.Chk_Gen_Objets = Val(SYST.IniReadValue("AptCndrX", "Api_Chk_Gen_Objets", "0", Base_ini)) <> 0
    Gl_Api.Chk_Gen_Planeur = Val(SYST.IniReadValue("AptCndrX", "Api_Chk_Gen_Planeur", "0", Base_ini)) <> 0
    Gl_Api.Chk_Gen_Piste = Val(SYST.IniReadValue("AptCndrX", "Api_Chk_Gen_Piste", "0", Base_ini)) <> 0
    Gl_Api.Chk_Gen_Park = Val(SYST.IniReadValue("AptCndrX", "Api_Chk_Gen_Park", "0", Base_ini)) <> 0
    Gl_Api.Chk_Gen_Lignes = Val(SYST.IniReadValue("AptCndrX", "Api_Chk_Gen_Lignes", "0", Base_ini)) <> 0
    Gl_Api.Chk_Gen_TextureSol = Val(SYST.IniReadValue("AptCndrX", "Api_Chk_Gen_TextureSol", "0", Base_ini)) <> 0
    Gl_Api.Chk_Gen_Foret = Val(SYST.IniReadValue("AptCndrX", "Api_Chk_Gen_Foret", "0", Base_ini)) <> 0

End Sub


''' <summary>
''' Saves only the group of last-used values that belongs to Gl_ini_Last_TypeObjet. The key names
''' must match those PInit_Last_Updated_Read looks up.
''' </summary>
Public Sub PInit_Last_Updated_Write_Rt()

    ' Ecriture des dernieres valeurs d'init d'une ligne

    Dim CErWrite As Integer

    ' The type itself is saved only when it is nonzero. Str$(4) gives " 4", and Val on reading
    ' ignores the leading blank.
    If Gl_ini_Last_TypeObjet <> 0 Then CErWrite = WritePrivateProfileString("AptCndrX", "Last_TypeObjet", Str$(Gl_ini_Last_TypeObjet), Base_ini)

    Select Case Gl_ini_Last_TypeObjet

        Case TypeObjet.E_Objet      ' Objet

            CErWrite = WritePrivateProfileString("AptCndrX", "Last_S_Objet_DirFicObjet", Gl_ini_Last_S_Objet.DirFicObjet, Base_ini)
            CErWrite = WritePrivateProfileString("AptCndrX", "Last_S_Objet_CoeffDim", Str$(Gl_ini_Last_S_Objet.CoeffDim), Base_ini)
            CErWrite = WritePrivateProfileString("AptCndrX", "Last_S_Objet_Rotation", Str$(Gl_ini_Last_S_Objet.Rotation), Base_ini)
            CErWrite = WritePrivateProfileString("AptCndrX", "Last_S_Objet_Altitude", Str$(Gl_ini_Last_S_Objet.Altitude), Base_ini)
            ' Booleans are written through CByte as 255 or 0, and reading treats any nonzero value
            ' as True.
            CErWrite = WritePrivateProfileString("AptCndrX", "Last_S_Objet_Chk_AffDetail", Str$(CByte(Gl_ini_Last_S_Objet.Chk_AffDetail)), Base_ini)
            CErWrite = WritePrivateProfileString("AptCndrX", "Last_S_Objet_Comments", Gl_ini_Last_S_Objet.Comments, Base_ini)

        Case TypeObjet.E_Piste      ' Piste

            CErWrite = WritePrivateProfileString("AptCndrX", "Last_S_Piste_Type_Surface", Str$(Gl_ini_Last_S_Piste.Type_Surface), Base_ini)
            CErWrite = WritePrivateProfileString("AptCndrX", "Last_S_Piste_Longueur", Str$(Gl_ini_Last_S_Piste.Longueur), Base_ini)
            CErWrite = WritePrivateProfileString("AptCndrX", "Last_S_Piste_Largeur", Str$(Gl_ini_Last_S_Piste.Largeur), Base_ini)
            CErWrite = WritePrivateProfileString("AptCndrX", "Last_S_Piste_Dir", Str$(Gl_ini_Last_S_Piste.Dir), Base_ini)
            CErWrite = WritePrivateProfileString("AptCndrX", "Last_S_Piste_Texture", Gl_ini_Last_S_Piste.Texture, Base_ini)
            CErWrite = WritePrivateProfileString("AptCndrX", "Last_S_Piste_SNumTex", Gl_ini_Last_S_Piste.SNumTex, Base_ini)
            CErWrite = WritePrivateProfileString("AptCndrX", "Last_S_Piste_Comments", Gl_ini_Last_S_Piste.Comments, Base_ini)

            CErWrite = WritePrivateProfileString("AptCndrX", "Last_S_Piste_XMinExtern", Str$(Gl_ini_Last_S_Piste.XminExtern), Base_ini)
            CErWrite = WritePrivateProfileString("AptCndrX", "Last_S_Piste_YminExtern", Str$(Gl_ini_Last_S_Piste.YminExtern), Base_ini)
            CErWrite = WritePrivateProfileString("AptCndrX", "Last_S_Piste_XmaxExtern", Str$(Gl_ini_Last_S_Piste.XmaxExtern), Base_ini)
            CErWrite = WritePrivateProfileString("AptCndrX", "Last_S_Piste_YmaxExtern", Str$(Gl_ini_Last_S_Piste.YMaxExtern), Base_ini)

            CErWrite = WritePrivateProfileString("AptCndrX", "Last_S_Piste_XminIntern", Str$(Gl_ini_Last_S_Piste.XminIntern), Base_ini)
            CErWrite = WritePrivateProfileString("AptCndrX", "Last_S_Piste_YminIntern", Str$(Gl_ini_Last_S_Piste.YminIntern), Base_ini)
            CErWrite = WritePrivateProfileString("AptCndrX", "Last_S_Piste_XmaxIntern", Str$(Gl_ini_Last_S_Piste.XmaxIntern), Base_ini)
            CErWrite = WritePrivateProfileString("AptCndrX", "Last_S_Piste_YmaxIntern", Str$(Gl_ini_Last_S_Piste.YmaxIntern), Base_ini)

            CErWrite = WritePrivateProfileString("AptCndrX", "Last_S_Piste_LongueurRef", Str$(Gl_ini_Last_S_Piste.LongueurRef), Base_ini)
            CErWrite = WritePrivateProfileString("AptCndrX", "Last_S_Piste_LargeurRef", Str$(Gl_ini_Last_S_Piste.LargeurRef), Base_ini)
            CErWrite = WritePrivateProfileString("AptCndrX", "Last_S_Piste_FlTransp", Str$(Gl_ini_Last_S_Piste.FlTransp), Base_ini)

        Case TypeObjet.E_Park      ' Park

            CErWrite = WritePrivateProfileString("AptCndrX", "Last_S_Park_Resolution", Str$(Gl_ini_Last_S_Park.Resolution), Base_ini)
            CErWrite = WritePrivateProfileString("AptCndrX", "Last_S_Park_Rotation", Str$(Gl_ini_Last_S_Park.Rotation), Base_ini)
            CErWrite = WritePrivateProfileString("AptCndrX", "Last_S_Park_Texture", Gl_ini_Last_S_Park.Texture, Base_ini)
            CErWrite = WritePrivateProfileString("AptCndrX", "Last_S_Park_Comments", Gl_ini_Last_S_Park.Comments, Base_ini)

        Case TypeObjet.E_Ligne      ' Ligne

            CErWrite = WritePrivateProfileString("AptCndrX", "Last_S_Ligne_Opt_Type", Str$(Gl_ini_Last_S_Ligne.Opt_Type), Base_ini)
            CErWrite = WritePrivateProfileString("AptCndrX", "Last_S_Ligne_Ferme", Str$(CByte(Gl_ini_Last_S_Ligne.Chk_Ferme)), Base_ini)
            CErWrite = WritePrivateProfileString("AptCndrX", "Last_S_Ligne_Comments", Gl_ini_Last_S_Ligne.Comments, Base_ini)

        Case TypeObjet.E_Planeur      ' Planeur

            CErWrite = WritePrivateProfileString("AptCndrX", "Last_S_Planeur_Type_Surface", Str$(Gl_ini_Last_S_Planeur.Type_Surface), Base_ini)
            CErWrite = WritePrivateProfileString("AptCndrX", "Last_S_Planeur_Comments", Gl_ini_Last_S_Planeur.Comments, Base_ini)

        Case TypeObjet.E_TextureSol      ' Texture sol

            CErWrite = WritePrivateProfileString("AptCndrX", "Last_S_TextureSol_Transp", Str$(Gl_ini_Last_S_TextureSol.Transp), Base_ini)
            CErWrite = WritePrivateProfileString("AptCndrX", "Last_S_TextureSol_Coeff", Str$(Gl_ini_Last_S_TextureSol.Coeff), Base_ini)
            CErWrite = WritePrivateProfileString("AptCndrX", "Last_S_TextureSol_DimTexture", Str$(Gl_ini_Last_S_TextureSol.DimTexture), Base_ini)
            CErWrite = WritePrivateProfileString("AptCndrX", "Last_S_TextureSol_Comments", Gl_ini_Last_S_TextureSol.Comments, Base_ini)

        ' Any type not listed above saves the forest values.
        Case Else   ' Foret
            CErWrite = WritePrivateProfileString("AptCndrX", "Last_S_Foret_Opt_Densite", Str$(Gl_ini_Last_S_Foret.Opt_Densite), Base_ini)
            CErWrite = WritePrivateProfileString("AptCndrX", "Last_S_Foret_Chk_Feuillus", Str$(CByte(Gl_ini_Last_S_Foret.Chk_Feuillus)), Base_ini)
            CErWrite = WritePrivateProfileString("AptCndrX", "Last_S_Foret_Chk_Coniferes", Str$(CByte(Gl_ini_Last_S_Foret.Chk_Coniferes)), Base_ini)
            CErWrite = WritePrivateProfileString("AptCndrX", "Last_S_Foret_PC_Feuillus", Str$(Gl_ini_Last_S_Foret.Pc_Feuillus), Base_ini)
            CErWrite = WritePrivateProfileString("AptCndrX", "Last_S_Foret_PC_Coniferes", Str$(Gl_ini_Last_S_Foret.PC_Coniferes), Base_ini)
            CErWrite = WritePrivateProfileString("AptCndrX", "Last_S_Foret_Haut_Moy_Coniferes", Str$(Gl_ini_Last_S_Foret.Haut_Moy_Coniferes), Base_ini)
            CErWrite = WritePrivateProfileString("AptCndrX", "Last_S_Foret_Haut_Moy_Feuillus", Str$(Gl_ini_Last_S_Foret.Haut_Moy_Feuillus), Base_ini)
            CErWrite = WritePrivateProfileString("AptCndrX", "Last_S_Foret_Comments", Gl_ini_Last_S_Foret.Comments, Base_ini)
    End Select

End Sub


''' <summary>
''' Stores the seven API generation checkboxes as 255 or 0. PInit_Last_Updated_Read turns any
''' nonzero value back into True.
''' </summary>
Public Sub PInit_Write_Param_Api()

    Dim CErWrite As Integer

    CErWrite = WritePrivateProfileString("AptCndrX", "Api_Chk_Gen_Objets", Str$(CByte(Gl_Api.Chk_Gen_Objets)), Base_ini)
    CErWrite = WritePrivateProfileString("AptCndrX", "Api_Chk_Gen_Planeur", Str$(CByte(Gl_Api.Chk_Gen_Planeur)), Base_ini)
    CErWrite = WritePrivateProfileString("AptCndrX", "Api_Chk_Gen_Piste", Str$(CByte(Gl_Api.Chk_Gen_Piste)), Base_ini)

    CErWrite = WritePrivateProfileString("AptCndrX", "Api_Chk_Gen_Park", Str$(CByte(Gl_Api.Chk_Gen_Park)), Base_ini)

    CErWrite = WritePrivateProfileString("AptCndrX", "Api_Chk_Gen_Lignes", Str$(CByte(Gl_Api.Chk_Gen_Lignes)), Base_ini)
    CErWrite = WritePrivateProfileString("AptCndrX", "Api_Chk_Gen_TextureSol", Str$(CByte(Gl_Api.Chk_Gen_TextureSol)), Base_ini)
    CErWrite = WritePrivateProfileString("AptCndrX", "Api_Chk_Gen_Foret", Str$(CByte(Gl_Api.Chk_Gen_Foret)), Base_ini)

End Sub


Public Sub PInit_Cmd_Unvisible()
End Sub


''' <summary>
''' Shows each filled recent-file slot as its menu item and hides the empty ones. It uses the same
''' display rule as the end of PInit_Maj_MnuFiles but writes nothing to the ini file, and
''' PInit_LecIni uses it after reading the slots.
''' </summary>
Public Sub pinit_AffMnuFiles()

    If Gl_FilesPrecMnu(1) = "" Then
        Frm.Mnu_File_Prec1.Visible = False
    Else
        Frm.Mnu_File_Prec1.Text = Gl_FilesPrecMnu(1)
        Frm.Mnu_File_Prec1.Visible = True
    End If

    If Gl_FilesPrecMnu(2) = "" Then
        Frm.Mnu_File_Prec2.Visible = False
    Else
        Frm.Mnu_File_Prec2.Text = Gl_FilesPrecMnu(2)
        Frm.Mnu_File_Prec2.Visible = True
    End If

    If Gl_FilesPrecMnu(3) = "" Then
        Frm.Mnu_File_Prec3.Visible = False
    Else
        Frm.Mnu_File_Prec3.Text = Gl_FilesPrecMnu(3)
        Frm.Mnu_File_Prec3.Visible = True
    End If

    If Gl_FilesPrecMnu(4) = "" Then
        Frm.Mnu_File_Prec4.Visible = False
    Else
        Frm.Mnu_File_Prec4.Text = Gl_FilesPrecMnu(4)
        Frm.Mnu_File_Prec4.Visible = True
    End If

End Sub

End Module
