Option Strict On
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports System.IO
Imports System.Windows.Forms.Clipboard

Partial Public Class Frm
  Inherits System.Windows.Forms.Form

  Private Sub Cmd_ZMoins_Click( _
        ByVal sender As System.Object, ByVal e As System.EventArgs _
        ) Handles Cmd_ZMoins.Click

    If Gl_Inhibe_Api = 1 Then Exit Sub

    ' Zoom has a floor of 0.125. From 3 and up it steps down by 1, and below 3 it divides by 1.5.
    ' For example, 3 goes to 2, then to 1.333, then to 0.889.
    If Sais_CoeffZoom <= 0.125 Then Exit Sub
    If Sais_CoeffZoom >= 3 Then
      Sais_CoeffZoom -= 1
    Else
      Sais_CoeffZoom /= 1.5
    End If

    ' Dividing can drop below the floor, for example 0.15 / 1.5 = 0.1, so the value is clamped
    ' back to 0.125.
    If Sais_CoeffZoom < 0.125 Then Sais_CoeffZoom = 0.125
    psais_aff_tout()

    Pic.Focus()
  End Sub

  Private Sub Cmd_Help_Click( _
        ByVal sender As System.Object, ByVal e As System.EventArgs _
        ) Handles Cmd_Help.Click

    Help.ShowHelp(Me, Base_Help)

  End Sub

  Private Sub Frm_FormClosing(ByVal sender As Object, _
                      ByVal e As System.Windows.Forms.FormClosingEventArgs _
                      ) Handles Me.FormClosing

    Dim rp As Short, Resp As Integer

    If Gl_FlProCharge <> 0 Then
      Resp = MsgBox(Sys_Lang("Err0013") + " " + UCase(Gl_Pro_NomProjet) + " ?", _
                            MsgBoxStyle.YesNoCancel, "AptCndrX")
      ' Cancel keeps the form open and skips all the releases below. Yes saves before resetting,
      ' and No resets without saving.
      Select Case Resp
        Case MsgBoxResult.Cancel
          e.Cancel = True
          Exit Sub
        Case MsgBoxResult.Yes
          rp = 0
          PInit_Save(rp, "")
      End Select
      pSais_Reinit_AllSituations()
    End If

    ' Utilise sur le elements selectionnes
    Sais_TbSelLigMult = Nothing

    ' Utilise si l'on a copie des points dans la table Sais_TbSelPtsMult
    Sais_TbSelPtsMult = Nothing
    Gl_TbPlaneur = Nothing
    Sais_TbRt = Nothing
    Sais_TbRtPt = Nothing
    Deallocate_TablesDX()

    ' The Graphics on the PicMod bitmap is disposed before the bitmap it draws on.
    Pic.Dispose()
    If Not Gl_Graphics_Bitmap_PicMod Is Nothing Then
      Gl_Graphics_Bitmap_PicMod.Dispose()
    End If

    If Not Gl_Bitmap_Carte Is Nothing Then
      Gl_Bitmap_Carte.Dispose()
    End If
    If Not Gl_Bitmap_PicMod Is Nothing Then
      Gl_Bitmap_PicMod.Dispose()
    End If
    If Not Gl_Bitmap_PicOr Is Nothing Then
      Gl_Bitmap_PicOr.Dispose()
    End If

  End Sub

  Private Sub Frm_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

    Dim LDir As String

    Base_ClrSais_Ln = Color.Red
    Base_ClrSais_CrbSel = Color.Red
    Base_ClrSais_Cercle = Color.Red

    Sais_InhibitMove_Termine = 0

    ' End stops the process at once when another instance is already running.
    If getPrevInstance() Then
      MsgBox(Sys_Lang("Err0015"))
      End
    End If

    Gl_Inhibe_Api = 0

    ' Repere si c'est un repertoire
    If Gl_LigCommand <> "" Then
      ' Only an existing project file is accepted as a command-line project. Anything else is dropped
      ' and no project is loaded.
      If Not File.Exists(Gl_LigCommand) Then
        Gl_LigCommand = ""
      End If
    End If

    ' Every path below is built from the executable folder, so the Resource and Temp folders must
    ' sit next to it.
    Base_Path = My.Application.Info.DirectoryPath

    Base_Help = Sys_AddSlashDir(Base_Path) + "Resource\Help\AptCndr.chm"

    HelpFourn.HelpNamespace = Base_Help


    ' Directory du fichier des erreurs
    Gl_DirFicErr = Sys_AddSlashDir(Base_Path) + "Resource\Erreur.ini"

    Base_ini = Sys_AddSlashDir(Base_Path) + "Resource\AptCndrX.Ini"
    Base_Temp = Sys_AddSlashDir(Base_Path) + "Temp"

    ' 1-Fichier des erreurs
    Base_Erreur = Sys_AddSlashDir(Base_Path) + "Resource\Erreur.ini"

    ' Directory du fichier des erreurs de la compile palette
    Gl_DirFicTmpTex = Sys_AddSlashDir(Base_Path) + "Temp\$Tex$.bmp"

    ' Directory des fichiers 3D genere pour visualiser les objets
    Gl_DirFic_Tmp3D = Sys_AddSlashDir(Base_Path) + "$tmp.X"
    Gl_DirFic_TmpTexture = Sys_AddSlashDir(Base_Temp) + "$tmp.bmp"
    Gl_DirFic_TmpTextureSol24 = Sys_AddSlashDir(Base_Temp) + "$tmp24.bmp"
    Gl_DirFic_TmpTextureSol8 = Sys_AddSlashDir(Base_Temp) + "$tmp8.bmp"
    Gl_DirFic_TmpTextureSol_Tga = Sys_AddSlashDir(Base_Temp) + "$tmpTga.Tga"
    Gl_DirFic_TmpWork = Sys_AddSlashDir(Base_Temp) + "$tmp2.bmp"

    ' Fichier des parametres protege (en dur dans le source)
    Base_Param = Sys_AddSlashDir(Base_Path) + "Resource\Param.ini"

    Base_Resource = Sys_AddSlashDir(Base_Path) + "Resource"

    gl_DirFicLogMwgfx = Sys_AddSlashDir(Base_Temp) + "Mwgfx.log"

    Gl_DirFic_ImageTool = Sys_AddSlashDir(Base_Path) + "ImageTool.exe"

    Base_Language_Ini = Sys_AddSlashDir(Base_Resource) + "Language.ini"

    ' The ini and language paths are assigned above this call and before the controls are set up.
    PInit_LecIni()

    Me.WindowState = System.Windows.Forms.FormWindowState.Maximized
    Me.Text = "AptCndrX V5.0.0 13/03/2010"
    ' Initialise le projet courant
    Gl_Pro_NomProjet = ""

    Pinit_AffLang_Frm()

    ' 1-Placer les controles sur la Frm
    PInit_PlacerCtrlsSurFrm()

    ' 2-Initialise les demarreurs
    PInit_RazFlagsDemar()

    ' 3-Initialise les flags de la saisie
    PSais_Init_Flags()

    ' 3b-Remet a zero les flags de situation
    PSais_RazFlSituation()

    '4-Initialise toutes les zones utilisees par la partie saisie
    ' Allocation tableaux de type UDT
    PInit_RazPicButtonMnu()


    ' 5-Allocation tables saisie
    PSais_Init_Tables()

    ' 5b Allocation tables saisie multiple
    PSais_Init_TablesMult()

    ' 6-Initialise certain coefficients pixels et position du point
    ' d'origine de l'image par rapport au coin superieur gauche
    PInit_Coeff_Pix()

    Gl_Ini_ShowVTP1L = 0

    ' The dialog is shown again and again until Gl_Ini_Fl1Fois becomes non-zero.
    Do Until Gl_Ini_Fl1Fois <> 0

      FrmG.ShowDialog()
    Loop

    PInit_Cmd_Unvisible()

    ' Charge le projet de la ligne de commande
    If Gl_LigCommand <> "" Then
      Gl_Pro_NomProjet = Gl_LigCommand
      LDir = Gl_Pro_NomProjet

      ' A wait cursor is shown while the command-line project loads, then reset to the default.
      System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.WaitCursor
      PInit_EndLoad(LDir)
      System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default
    End If

  End Sub

  Private Sub Cmd_API_Click( _
        ByVal sender As System.Object, ByVal e As System.EventArgs _
        ) Handles Cmd_API.Click


    Dim ErrApi As Boolean
    Dim i As Integer
    Dim Dispo As String, Ret As Short
    Dim DirProjet As String

    Dim LDir As String


    ' Init du generateur de nombre aleatoire
    VB.Randomize()

    Gl_blInhibite_Click_LoadFrm = True

    ' The dialog must reset this flag to something other than 1 to go on. If it is left at 1, the
    ' dialog was cancelled and nothing is compiled.
    Gl_FlCancel_Frm_Api = 1
    Frm_Api.ShowDialog()

    If Gl_FlCancel_Frm_Api = 1 Then
      Exit Sub
    End If

    ' Heure debut
    Gl_HDeb = System.DateTime.Now

    ' Inhibe les boutons
    Gl_Inhibe_Api = 1

    System.Windows.Forms.Application.UseWaitCursor = True

    ' Stocke les messages de debug dans AptCndrX.log
    Gl_ErrApiGene = 0

    Gl_NbFicLog = CType(FreeFile(), Short)
    ' Output mode truncates the log, so each compile run starts a fresh AptCndrX.log.
    FileOpen(Gl_NbFicLog, Sys_AddSlashDir(Base_Path) + "AptCndrX.log", OpenMode.Output)
    Dispo = System.DateTime.Now.ToString.Trim
    PrintLine(Gl_NbFicLog, Dispo)

    ' Position en metre du centre sur le plan
    ' Convertit en metre et en SW la position relative
    ' du Tracker
    Gl_Api_CenterMX_SW = Gl_Pro_XCenterTrack * Gl_Pro_LonMparPixel
    ' Bitmap rows count down from the top, so Y is flipped to count up from the bottom row. For
    ' example, height 1000 and track Y 100 give (1000 - 1 - 100) = 899 pixels, times metres per
    ' pixel.
    Gl_Api_CenterMY_SW = (Gl_Pro_HauteurBmpIn - 1 - Gl_Pro_YCenterTrack) * Gl_Pro_LatMparPixel


    ' Directory du projet
    DirProjet = ""
    Syst_Dir_Niv_1(Gl_Pro_Dir_Compilation, Gl_YourScene, DirProjet, Ret)

    ' These flags record which files were opened, so only those file numbers are closed at the
    ' end.
    Dim ExistO As Boolean    ' True = la compilation du fichier O est demandee
    Dim ExistS As Boolean    ' True = la compilation du fichier S est demandee
    Dim ExistG As Boolean    ' True = la compilation du fichier G est demandee

    ExistO = False
    ExistS = False
    ExistG = False
    Try

    ' Test si apo.cx, aps.cx et apg.cx doivent etre compiles
    If Gl_Api.Chk_Gen_Objets Or Gl_Api.Chk_Gen_Foret Then
      ExistO = True

      ' Recontruction du fichier O
      g_DirNameFichierO = Sys_AddSlashDir(Gl_Pro_Dir_Compilation) + "Airports\" + Gl_Pro_Airport + "O.cx"
      ' Each selected .cx file is deleted and then reopened for output, so stale content from an
      ' earlier run never survives.
      If File.Exists(g_DirNameFichierO) Then
        File.Delete(g_DirNameFichierO)
      End If
      g_NbFicO = FreeFile()
      FileOpen(g_NbFicO, g_DirNameFichierO, OpenMode.Output)
    End If


    If Gl_Api.Chk_Gen_Piste Or Gl_Api.Chk_Gen_Planeur Then
      ExistS = True

      ' Fichier S
      g_DirNameFichierS = Sys_AddSlashDir(Gl_Pro_Dir_Compilation) + "Airports\" + Gl_Pro_Airport + "S.cx"
      If File.Exists(g_DirNameFichierS) Then
        File.Delete(g_DirNameFichierS)
      End If
      g_NbFicS = FreeFile()
      FileOpen(g_NbFicS, g_DirNameFichierS, OpenMode.Output)

    End If

    If Gl_Api.Chk_Gen_Piste Or Gl_Api.Chk_Gen_Lignes Or Gl_Api.Chk_Gen_TextureSol Or Gl_Api.Chk_Gen_Park Then
      ExistG = True

      ' Fichier G
      g_DirNameFichierG = Sys_AddSlashDir(Gl_Pro_Dir_Compilation) + "Airports\" + Gl_Pro_Airport + "G.cx"
      If File.Exists(g_DirNameFichierG) Then
        File.Delete(g_DirNameFichierG)
      End If
      g_NbFicG = FreeFile()
      FileOpen(g_NbFicG, g_DirNameFichierG, OpenMode.Output)
    End If


    LCompileLibLWMVTP.Text = ""
    LCompile.Text = ""
    LCompileNb.Text = ""
    Fram_Compile.Visible = True
    Fram_Compile.BringToFront()


    If ExistG Then

      ' Affiche le nom du fichier
      LCompileLibLWMVTP.Text = "G.cx"

      Api_Sp_Alloc_wTbFram()

      ' 3-Alloue l'espace memoire pour les polys
      Apc_JAllocTbRt = Sais_JMaxRt * 5
      Apc_JMaxTbRt = 0
      ReDim Apc_TbRt(Apc_JAllocTbRt + 1)

      Apc_JAllocTbRtPt = Sais_JMaxRtPt * 3
      Apc_JMaxTbRtPt = 0
      ReDim Apc_TbRtPt(Apc_JAllocTbRtPt + 1)

      ' Traite le polys texture sol
      If Gl_Api.Chk_Gen_TextureSol = True Then

        ' Affiche l'etape en cours
        LCompile.Text = "Trt polysTexture Sol "

        Fram_Compile.Refresh()

        ' Trt des polys
        Api_Decoupe_Poly("TextureSol", ErrApi)
        ' An error only sets the global flag. Later steps still run, and the log is opened at the
        ' end.
        If ErrApi Then
          Gl_ErrApiGene = 1
        Else
          ' Affiche l'etape en cours
          LCompile.Text = "Stocke polys Texture Sol "

          Fram_Compile.Refresh()

          ' Stocke les textures 32 bits pour un futur import temps reel
          Api_Sp_Stocke_pour_FicG()
        End If

      End If

      ' Traite le poly Piste
      If Gl_Api.Chk_Gen_Piste Then

        ' Affiche l'etape en cours
        LCompile.Text = "Trt polys Pistes "

        Fram_Compile.Refresh()

        ' Trt des polys
        Api_Decoupe_Poly("Pistes", ErrApi)
        If ErrApi Then
          Gl_ErrApiGene = 1
        Else
          ' Affiche l'etape en cours
          LCompile.Text = "Stocke polys Pistes "

          Fram_Compile.Refresh()

          ' Stocke les textures 32 bits pour un futur import temps reel
          Api_Sp_Stocke_pour_FicG()
        End If

      End If

      ' Traite les polys parking (Texture 24 bits)
      If Gl_Api.Chk_Gen_Park Then

        LCompile.Text = "Trt polys Parking "

        Fram_Compile.Refresh()

        ' Trt des polys
        Api_Decoupe_Poly("Park", ErrApi)
        If ErrApi Then
          Gl_ErrApiGene = 1
        Else
          ' Complete les coordonnees texture
          LCompile.Text = "Calcule pts texture polys Park "

          Fram_Compile.Refresh()

          Api_Sp_Calc_Pts_Texture_Park()

          ' Affiche l'etape en cours
          LCompile.Text = "Stocke polys Park "

          Fram_Compile.Refresh()

          Api_Sp_Stocke_pour_FicG()

          Ape_TbRt = Nothing
          Ape_TbRtPt = Nothing
          Apf_TbRt = Nothing
          Apf_TbRtPt = Nothing
          Apg_TbRt = Nothing
          Apg_TbRtPt = Nothing
        End If

      End If

      If Gl_Api.Chk_Gen_Lignes Then

        ' Affiche l'etape en cours
        LCompile.Text = "Trt polys lignes "

        Fram_Compile.Refresh()

        ' Cree les polys specifiques pour les lignes
        ' Enregistre ces fichiers dans le fichier G
        Api_Sp_Creat_Polys_Lig(ErrApi)

        If ErrApi Then
          Gl_ErrApiGene = 1
        Else
          ' Affiche l'etape en cours
          LCompile.Text = "Calcul polys Ligne "

          Fram_Compile.Refresh()

          ' Calcule tous les polys liees a la coord Z
          ' A mettre apres decoupe des polys car il y a beaucoup plus de polys ensuite
          Api_Sp_Calc_Poly_Lines()
        End If

      End If

      LCompile.Text = "Gene .G.cx"

      Fram_Compile.Refresh()

      ' Genere le code .G
      Api_Sp_Gene_FichierG()

    End If

    ' This matches the ExistS condition, so g_NbFicS is always open here.
    If Gl_Api.Chk_Gen_Planeur Or Gl_Api.Chk_Gen_Piste Then
      ' Affiche le nom du fichier
      LCompileLibLWMVTP.Text = "S.cx"

      LCompile.Text = "Trt polys Pistes et Planeur"

      Api_Sp_Alloc_wTbFram()

      ' Decoupe planeur systematique
      Api_Decoupe_Poly("Planeur", ErrApi)
      If ErrApi Then
        Gl_ErrApiGene = 1
      Else
        LCompile.Text = "Gene .S.cx"
        Api_Sp_Gene_FichierS()
      End If
    End If

    ' This matches the ExistO condition, so g_NbFicO is open when the O file is generated.
    If Gl_Api.Chk_Gen_Objets Or Gl_Api.Chk_Gen_Foret Then
      LCompileLibLWMVTP.Text = "O.cx"

      Api_Sp_Gene_FichierO()
    End If

    ' Heure fin
    Gl_HFin = System.DateTime.Now
    Dim Delta As TimeSpan = Gl_HFin - Gl_HDeb
    ' Tempo ecoule
    Dim Tmp As Double = Delta.TotalMilliseconds / 1000

    Dispo = "End " + System.DateTime.Now.ToString.Trim + "    Elapse_time: " + Str(Tmp)
    PrintLine(Gl_NbFicLog, Dispo)

    ' The log is closed before notepad opens it, so everything written so far is on disk.
    FileClose(Gl_NbFicLog)

    ' Remet a rien le texte
    Fram_Compile.Visible = False

    If Gl_ErrApiGene = 1 Then

      LDir = "notepad.exe """ + Base_Path + "\AptCndrX.log" + """"
      ' Shell does not wait, so the compile cleanup goes on while notepad is open.
      i = CInt(Shell(LDir, AppWinStyle.NormalFocus, False, -1))

    End If

    Finally
    FileClose(Gl_NbFicLog)

    ' Ferme les fichiers .cx
    If ExistO Then FileClose(g_NbFicO)
    If ExistS Then FileClose(g_NbFicS)
    If ExistG Then FileClose(g_NbFicG)

    ' Supprime les polys generes
    Apa_TbRt = Nothing
    Apa_TbRtPt = Nothing
    Apb_TbRt = Nothing
    Apb_TbRtPt = Nothing

    Gl_Inhibe_Api = 0
    Pic.Focus()

    System.Windows.Forms.Application.UseWaitCursor = False
    System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default
    End Try

  End Sub

  Private Sub Cmd_AffBmp_Click( _
        ByVal sender As System.Object, ByVal e As System.EventArgs _
        ) Handles Cmd_AffBmp.Click

    If Gl_Inhibe_Api = 1 Then Exit Sub

    If Sais_FlBmp_Aff = 0 Then
      Sais_FlBmp_Aff = 1
    Else
      ' Hiding the bitmap clears the drawing surface first. Otherwise the last drawn map would
      ' stay on screen after the redraw.
      Gl_Graphics_Bitmap_PicMod.Clear(Pic.BackColor)
      Sais_FlBmp_Aff = 0
    End If
    psais_aff_tout()

    Pic.Focus()
  End Sub

  Private Sub Cmd_ZPlus_Click( _
        ByVal sender As System.Object, ByVal e As System.EventArgs _
        ) Handles Cmd_ZPlus.Click

    If Gl_Inhibe_Api = 1 Then Exit Sub

    ' The check comes before the step, so 20 can still rise to 21. Below 1 the zoom multiplies by
    ' 1.5, for example 0.125 goes to 0.1875. The thresholds differ from zoom-out, so 1 zooms in to
    ' 2, but 2 zooms out to 1.333.
    If Sais_CoeffZoom > 20 Then Exit Sub
    If Sais_CoeffZoom >= 1 Then
      Sais_CoeffZoom += 1
    Else
      Sais_CoeffZoom *= 1.5
    End If

    psais_aff_tout()

    Pic.Focus()
  End Sub

End Class
