Partial Class Frm
    Inherits System.Windows.Forms.Form

    'REMARQUE : la procédure suivante est requise par le Concepteur Windows Form
    'Elle peut être modifiée à l'aide du Concepteur Windows Form.  
    'Ne la modifiez pas à l'aide de l'éditeur de code.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Frm))
        Me.MnuStrip = New System.Windows.Forms.MenuStrip
        Me.Mnu_File = New System.Windows.Forms.ToolStripMenuItem
        Me.Mnu_File_New = New System.Windows.Forms.ToolStripMenuItem
        Me.Mnu_File_Open = New System.Windows.Forms.ToolStripMenuItem
        Me.Mnu_File_Enreg = New System.Windows.Forms.ToolStripMenuItem
        Me.Mnu_File_Enreg_Sous = New System.Windows.Forms.ToolStripMenuItem
        Me.Mnu_File_Close = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripMenuItem1 = New System.Windows.Forms.ToolStripSeparator
        Me.Mnu_File_Prec1 = New System.Windows.Forms.ToolStripMenuItem
        Me.Mnu_File_Prec2 = New System.Windows.Forms.ToolStripMenuItem
        Me.Mnu_File_Prec3 = New System.Windows.Forms.ToolStripMenuItem
        Me.Mnu_File_Prec4 = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripMenuItem2 = New System.Windows.Forms.ToolStripSeparator
        Me.Mnu_File_Quit = New System.Windows.Forms.ToolStripMenuItem
        Me.Mnu_Param = New System.Windows.Forms.ToolStripMenuItem
        Me.Mnu_Param_File = New System.Windows.Forms.ToolStripMenuItem
        Me.Mnu_Param_Gene = New System.Windows.Forms.ToolStripMenuItem
        Me.Mnu_Reinit = New System.Windows.Forms.ToolStripMenuItem
        Me.Mnu_Tools = New System.Windows.Forms.ToolStripMenuItem
        Me.Mnu_Tool_CvLL = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStrip1 = New System.Windows.Forms.ToolStrip
        Me.Cmd_New = New System.Windows.Forms.ToolStripButton
        Me.Cmd_Save = New System.Windows.Forms.ToolStripButton
        Me.Cmd_AffBmp = New System.Windows.Forms.ToolStripButton
        Me.Cmd_ZPlus = New System.Windows.Forms.ToolStripButton
        Me.Cmd_ZMoins = New System.Windows.Forms.ToolStripButton
        Me.Cmd_API = New System.Windows.Forms.ToolStripButton
        Me.Cmd_Help = New System.Windows.Forms.ToolStripButton
        Me.ToolStripSeparator5 = New System.Windows.Forms.ToolStripSeparator
        Me.ToolStripSeparator3 = New System.Windows.Forms.ToolStripSeparator
        Me.Cmd_Saisie_Objet = New System.Windows.Forms.ToolStripButton
        Me.Cmd_New_Objet = New System.Windows.Forms.ToolStripButton
        Me.Cmd_Sel_Objet = New System.Windows.Forms.ToolStripButton
        Me.ToolStripSeparator4 = New System.Windows.Forms.ToolStripSeparator
        Me.ToolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator
        Me.Cmd_Saisie_Routes = New System.Windows.Forms.ToolStripButton
        Me.Cmd_New_Route = New System.Windows.Forms.ToolStripButton
        Me.Cmd_Sel_Route = New System.Windows.Forms.ToolStripButton
        Me.Cmd_Sel_Pt_Route = New System.Windows.Forms.ToolStripButton
        Me.Cmd_Ins_Pt_Route = New System.Windows.Forms.ToolStripButton
        Me.Cmd_Extr_Pt_Route = New System.Windows.Forms.ToolStripButton
        Me.Cmd_CpeLig = New System.Windows.Forms.ToolStripButton
        Me.Cmd_DupLig = New System.Windows.Forms.ToolStripButton
        Me.ToolStripSeparator6 = New System.Windows.Forms.ToolStripSeparator
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator
        Me.Cmd_Tabul = New System.Windows.Forms.ToolStripButton
        Me.Cmd_Centre_Bmp = New System.Windows.Forms.ToolStripButton
        Me.Cmd_Sup_Route_Ou_Pt = New System.Windows.Forms.ToolStripButton
        Me.CMopen = New System.Windows.Forms.OpenFileDialog
        Me.CMsave = New System.Windows.Forms.SaveFileDialog
        Me.HelpFourn = New System.Windows.Forms.HelpProvider
        Me.L_MouseBmp = New System.Windows.Forms.Label
        Me.HScroll = New System.Windows.Forms.HScrollBar
        Me.VScroll = New System.Windows.Forms.VScrollBar
        Me.Pic = New System.Windows.Forms.PictureBox
        Me.Fram_Compile = New System.Windows.Forms.GroupBox
        Me.LCompileNom = New System.Windows.Forms.Label
        Me.LCompileNb = New System.Windows.Forms.Label
        Me.LCompile = New System.Windows.Forms.Label
        Me.LCompileLibLWMVTP = New System.Windows.Forms.Label
        Me.Fram_creat_2500 = New System.Windows.Forms.GroupBox
        Me.LPourCent = New System.Windows.Forms.Label
        Me.LNbTex = New System.Windows.Forms.Label
        Me.LTex2500 = New System.Windows.Forms.Label
        Me.L_Lat = New System.Windows.Forms.Label
        Me.L_Lon = New System.Windows.Forms.Label
        Me.L_LatDec = New System.Windows.Forms.Label
        Me.L_LonDec = New System.Windows.Forms.Label
        Me.L_PosX = New System.Windows.Forms.Label
        Me.L_PosY = New System.Windows.Forms.Label
        Me.MnuStrip.SuspendLayout()
        Me.ToolStrip1.SuspendLayout()
        CType(Me.Pic, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Fram_Compile.SuspendLayout()
        Me.Fram_creat_2500.SuspendLayout()
        Me.SuspendLayout()
        '
        'MnuStrip
        '
        Me.MnuStrip.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.Mnu_File, Me.Mnu_Param, Me.Mnu_Tools})
        Me.MnuStrip.Location = New System.Drawing.Point(0, 0)
        Me.MnuStrip.Name = "MnuStrip"
        Me.MnuStrip.Size = New System.Drawing.Size(781, 24)
        Me.MnuStrip.TabIndex = 0
        Me.MnuStrip.Text = "MenuStrip1"
        '
        'Mnu_File
        '
        Me.Mnu_File.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.Mnu_File_New, Me.Mnu_File_Open, Me.Mnu_File_Enreg, Me.Mnu_File_Enreg_Sous, Me.Mnu_File_Close, Me.ToolStripMenuItem1, Me.Mnu_File_Prec1, Me.Mnu_File_Prec2, Me.Mnu_File_Prec3, Me.Mnu_File_Prec4, Me.ToolStripMenuItem2, Me.Mnu_File_Quit})
        Me.Mnu_File.Name = "Mnu_File"
        Me.Mnu_File.Size = New System.Drawing.Size(55, 20)
        Me.Mnu_File.Text = "Fichiers"
        '
        'Mnu_File_New
        '
        Me.Mnu_File_New.Name = "Mnu_File_New"
        Me.Mnu_File_New.Size = New System.Drawing.Size(167, 22)
        Me.Mnu_File_New.Text = "Nouveau"
        '
        'Mnu_File_Open
        '
        Me.Mnu_File_Open.Name = "Mnu_File_Open"
        Me.Mnu_File_Open.Size = New System.Drawing.Size(167, 22)
        Me.Mnu_File_Open.Text = "Ouvrir"
        '
        'Mnu_File_Enreg
        '
        Me.Mnu_File_Enreg.Name = "Mnu_File_Enreg"
        Me.Mnu_File_Enreg.Size = New System.Drawing.Size(167, 22)
        Me.Mnu_File_Enreg.Text = "Enregistrer"
        '
        'Mnu_File_Enreg_Sous
        '
        Me.Mnu_File_Enreg_Sous.Name = "Mnu_File_Enreg_Sous"
        Me.Mnu_File_Enreg_Sous.Size = New System.Drawing.Size(167, 22)
        Me.Mnu_File_Enreg_Sous.Text = "Enregistrer sous ..."
        '
        'Mnu_File_Close
        '
        Me.Mnu_File_Close.Name = "Mnu_File_Close"
        Me.Mnu_File_Close.Size = New System.Drawing.Size(167, 22)
        Me.Mnu_File_Close.Text = "Fermer"
        '
        'ToolStripMenuItem1
        '
        Me.ToolStripMenuItem1.Name = "ToolStripMenuItem1"
        Me.ToolStripMenuItem1.Size = New System.Drawing.Size(164, 6)
        '
        'Mnu_File_Prec1
        '
        Me.Mnu_File_Prec1.Name = "Mnu_File_Prec1"
        Me.Mnu_File_Prec1.Size = New System.Drawing.Size(167, 22)
        Me.Mnu_File_Prec1.Text = "1"
        '
        'Mnu_File_Prec2
        '
        Me.Mnu_File_Prec2.Name = "Mnu_File_Prec2"
        Me.Mnu_File_Prec2.Size = New System.Drawing.Size(167, 22)
        Me.Mnu_File_Prec2.Text = "2"
        '
        'Mnu_File_Prec3
        '
        Me.Mnu_File_Prec3.Name = "Mnu_File_Prec3"
        Me.Mnu_File_Prec3.Size = New System.Drawing.Size(167, 22)
        Me.Mnu_File_Prec3.Text = "3"
        '
        'Mnu_File_Prec4
        '
        Me.Mnu_File_Prec4.Name = "Mnu_File_Prec4"
        Me.Mnu_File_Prec4.Size = New System.Drawing.Size(167, 22)
        Me.Mnu_File_Prec4.Text = "4"
        '
        'ToolStripMenuItem2
        '
        Me.ToolStripMenuItem2.Name = "ToolStripMenuItem2"
        Me.ToolStripMenuItem2.Size = New System.Drawing.Size(164, 6)
        '
        'Mnu_File_Quit
        '
        Me.Mnu_File_Quit.Name = "Mnu_File_Quit"
        Me.Mnu_File_Quit.Size = New System.Drawing.Size(167, 22)
        Me.Mnu_File_Quit.Text = "Quitter"
        '
        'Mnu_Param
        '
        Me.Mnu_Param.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.Mnu_Param_File, Me.Mnu_Param_Gene, Me.Mnu_Reinit})
        Me.Mnu_Param.Name = "Mnu_Param"
        Me.Mnu_Param.Size = New System.Drawing.Size(74, 20)
        Me.Mnu_Param.Text = "Paramètres"
        '
        'Mnu_Param_File
        '
        Me.Mnu_Param_File.Name = "Mnu_Param_File"
        Me.Mnu_Param_File.Size = New System.Drawing.Size(171, 22)
        Me.Mnu_Param_File.Text = "Param projet"
        '
        'Mnu_Param_Gene
        '
        Me.Mnu_Param_Gene.Name = "Mnu_Param_Gene"
        Me.Mnu_Param_Gene.Size = New System.Drawing.Size(171, 22)
        Me.Mnu_Param_Gene.Text = "Param généraux"
        '
        'Mnu_Reinit
        '
        Me.Mnu_Reinit.Name = "Mnu_Reinit"
        Me.Mnu_Reinit.Size = New System.Drawing.Size(171, 22)
        Me.Mnu_Reinit.Text = "Réinitialiser le projet"
        '
        'Mnu_Tools
        '
        Me.Mnu_Tools.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.Mnu_Tool_CvLL})
        Me.Mnu_Tools.Name = "Mnu_Tools"
        Me.Mnu_Tools.Size = New System.Drawing.Size(44, 20)
        Me.Mnu_Tools.Text = "Tools"
        '
        'Mnu_Tool_CvLL
        '
        Me.Mnu_Tool_CvLL.Name = "Mnu_Tool_CvLL"
        Me.Mnu_Tool_CvLL.Size = New System.Drawing.Size(132, 22)
        Me.Mnu_Tool_CvLL.Text = "Conv lat/lon"
        '
        'ToolStrip1
        '
        Me.ToolStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.Cmd_New, Me.Cmd_Save, Me.Cmd_AffBmp, Me.Cmd_ZPlus, Me.Cmd_ZMoins, Me.Cmd_API, Me.Cmd_Help, Me.ToolStripSeparator5, Me.ToolStripSeparator3, Me.Cmd_Saisie_Objet, Me.Cmd_New_Objet, Me.Cmd_Sel_Objet, Me.ToolStripSeparator4, Me.ToolStripSeparator2, Me.Cmd_Saisie_Routes, Me.Cmd_New_Route, Me.Cmd_Sel_Route, Me.Cmd_Sel_Pt_Route, Me.Cmd_Ins_Pt_Route, Me.Cmd_Extr_Pt_Route, Me.Cmd_CpeLig, Me.Cmd_DupLig, Me.ToolStripSeparator6, Me.ToolStripSeparator1, Me.Cmd_Tabul, Me.Cmd_Centre_Bmp, Me.Cmd_Sup_Route_Ou_Pt})
        Me.ToolStrip1.Location = New System.Drawing.Point(0, 24)
        Me.ToolStrip1.Name = "ToolStrip1"
        Me.ToolStrip1.Size = New System.Drawing.Size(781, 25)
        Me.ToolStrip1.TabIndex = 1
        Me.ToolStrip1.Text = "ToolStrip1"
        '
        'Cmd_New
        '
        Me.Cmd_New.Image = CType(resources.GetObject("Cmd_New.Image"), System.Drawing.Image)
        Me.Cmd_New.Name = "Cmd_New"
        Me.Cmd_New.Size = New System.Drawing.Size(23, 22)
        '
        'Cmd_Save
        '
        Me.Cmd_Save.Image = CType(resources.GetObject("Cmd_Save.Image"), System.Drawing.Image)
        Me.Cmd_Save.Name = "Cmd_Save"
        Me.Cmd_Save.Size = New System.Drawing.Size(23, 22)
        '
        'Cmd_AffBmp
        '
        Me.Cmd_AffBmp.Image = CType(resources.GetObject("Cmd_AffBmp.Image"), System.Drawing.Image)
        Me.Cmd_AffBmp.Name = "Cmd_AffBmp"
        Me.Cmd_AffBmp.Size = New System.Drawing.Size(23, 22)
        '
        'Cmd_ZPlus
        '
        Me.Cmd_ZPlus.Image = CType(resources.GetObject("Cmd_ZPlus.Image"), System.Drawing.Image)
        Me.Cmd_ZPlus.Name = "Cmd_ZPlus"
        Me.Cmd_ZPlus.Size = New System.Drawing.Size(23, 22)
        '
        'Cmd_ZMoins
        '
        Me.Cmd_ZMoins.Image = CType(resources.GetObject("Cmd_ZMoins.Image"), System.Drawing.Image)
        Me.Cmd_ZMoins.Name = "Cmd_ZMoins"
        Me.Cmd_ZMoins.Size = New System.Drawing.Size(23, 22)
        '
        'Cmd_API
        '
        Me.Cmd_API.Image = CType(resources.GetObject("Cmd_API.Image"), System.Drawing.Image)
        Me.Cmd_API.Name = "Cmd_API"
        Me.Cmd_API.Size = New System.Drawing.Size(23, 22)
        '
        'Cmd_Help
        '
        Me.Cmd_Help.Enabled = False
        Me.Cmd_Help.Image = CType(resources.GetObject("Cmd_Help.Image"), System.Drawing.Image)
        Me.Cmd_Help.Name = "Cmd_Help"
        Me.Cmd_Help.Size = New System.Drawing.Size(23, 22)
        '
        'ToolStripSeparator5
        '
        Me.ToolStripSeparator5.Name = "ToolStripSeparator5"
        Me.ToolStripSeparator5.Size = New System.Drawing.Size(6, 25)
        '
        'ToolStripSeparator3
        '
        Me.ToolStripSeparator3.Name = "ToolStripSeparator3"
        Me.ToolStripSeparator3.Size = New System.Drawing.Size(6, 25)
        '
        'Cmd_Saisie_Objet
        '
        Me.Cmd_Saisie_Objet.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.Cmd_Saisie_Objet.Image = CType(resources.GetObject("Cmd_Saisie_Objet.Image"), System.Drawing.Image)
        Me.Cmd_Saisie_Objet.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.Cmd_Saisie_Objet.Name = "Cmd_Saisie_Objet"
        Me.Cmd_Saisie_Objet.Size = New System.Drawing.Size(23, 22)
        Me.Cmd_Saisie_Objet.Text = "Mode Objet"
        '
        'Cmd_New_Objet
        '
        Me.Cmd_New_Objet.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.Cmd_New_Objet.Image = CType(resources.GetObject("Cmd_New_Objet.Image"), System.Drawing.Image)
        Me.Cmd_New_Objet.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.Cmd_New_Objet.Name = "Cmd_New_Objet"
        Me.Cmd_New_Objet.Size = New System.Drawing.Size(23, 22)
        Me.Cmd_New_Objet.Text = "Nouvel Objet"
        '
        'Cmd_Sel_Objet
        '
        Me.Cmd_Sel_Objet.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.Cmd_Sel_Objet.Image = CType(resources.GetObject("Cmd_Sel_Objet.Image"), System.Drawing.Image)
        Me.Cmd_Sel_Objet.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.Cmd_Sel_Objet.Name = "Cmd_Sel_Objet"
        Me.Cmd_Sel_Objet.Size = New System.Drawing.Size(23, 22)
        Me.Cmd_Sel_Objet.Text = "Selection d'objet"
        '
        'ToolStripSeparator4
        '
        Me.ToolStripSeparator4.Name = "ToolStripSeparator4"
        Me.ToolStripSeparator4.Size = New System.Drawing.Size(6, 25)
        '
        'ToolStripSeparator2
        '
        Me.ToolStripSeparator2.Name = "ToolStripSeparator2"
        Me.ToolStripSeparator2.Size = New System.Drawing.Size(6, 25)
        '
        'Cmd_Saisie_Routes
        '
        Me.Cmd_Saisie_Routes.Image = CType(resources.GetObject("Cmd_Saisie_Routes.Image"), System.Drawing.Image)
        Me.Cmd_Saisie_Routes.Name = "Cmd_Saisie_Routes"
        Me.Cmd_Saisie_Routes.Size = New System.Drawing.Size(23, 22)
        '
        'Cmd_New_Route
        '
        Me.Cmd_New_Route.Image = CType(resources.GetObject("Cmd_New_Route.Image"), System.Drawing.Image)
        Me.Cmd_New_Route.Name = "Cmd_New_Route"
        Me.Cmd_New_Route.Size = New System.Drawing.Size(23, 22)
        '
        'Cmd_Sel_Route
        '
        Me.Cmd_Sel_Route.Image = CType(resources.GetObject("Cmd_Sel_Route.Image"), System.Drawing.Image)
        Me.Cmd_Sel_Route.Name = "Cmd_Sel_Route"
        Me.Cmd_Sel_Route.Size = New System.Drawing.Size(23, 22)
        '
        'Cmd_Sel_Pt_Route
        '
        Me.Cmd_Sel_Pt_Route.Image = CType(resources.GetObject("Cmd_Sel_Pt_Route.Image"), System.Drawing.Image)
        Me.Cmd_Sel_Pt_Route.Name = "Cmd_Sel_Pt_Route"
        Me.Cmd_Sel_Pt_Route.Size = New System.Drawing.Size(23, 22)
        '
        'Cmd_Ins_Pt_Route
        '
        Me.Cmd_Ins_Pt_Route.Image = CType(resources.GetObject("Cmd_Ins_Pt_Route.Image"), System.Drawing.Image)
        Me.Cmd_Ins_Pt_Route.Name = "Cmd_Ins_Pt_Route"
        Me.Cmd_Ins_Pt_Route.Size = New System.Drawing.Size(23, 22)
        '
        'Cmd_Extr_Pt_Route
        '
        Me.Cmd_Extr_Pt_Route.Image = CType(resources.GetObject("Cmd_Extr_Pt_Route.Image"), System.Drawing.Image)
        Me.Cmd_Extr_Pt_Route.Name = "Cmd_Extr_Pt_Route"
        Me.Cmd_Extr_Pt_Route.Size = New System.Drawing.Size(23, 22)
        '
        'Cmd_CpeLig
        '
        Me.Cmd_CpeLig.Image = CType(resources.GetObject("Cmd_CpeLig.Image"), System.Drawing.Image)
        Me.Cmd_CpeLig.Name = "Cmd_CpeLig"
        Me.Cmd_CpeLig.Size = New System.Drawing.Size(23, 22)
        '
        'Cmd_DupLig
        '
        Me.Cmd_DupLig.Image = CType(resources.GetObject("Cmd_DupLig.Image"), System.Drawing.Image)
        Me.Cmd_DupLig.Name = "Cmd_DupLig"
        Me.Cmd_DupLig.Size = New System.Drawing.Size(23, 22)
        '
        'ToolStripSeparator6
        '
        Me.ToolStripSeparator6.Name = "ToolStripSeparator6"
        Me.ToolStripSeparator6.Size = New System.Drawing.Size(6, 25)
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        Me.ToolStripSeparator1.Size = New System.Drawing.Size(6, 25)
        '
        'Cmd_Tabul
        '
        Me.Cmd_Tabul.Image = CType(resources.GetObject("Cmd_Tabul.Image"), System.Drawing.Image)
        Me.Cmd_Tabul.Name = "Cmd_Tabul"
        Me.Cmd_Tabul.Size = New System.Drawing.Size(23, 22)
        '
        'Cmd_Centre_Bmp
        '
        Me.Cmd_Centre_Bmp.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.Cmd_Centre_Bmp.Image = CType(resources.GetObject("Cmd_Centre_Bmp.Image"), System.Drawing.Image)
        Me.Cmd_Centre_Bmp.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.Cmd_Centre_Bmp.Name = "Cmd_Centre_Bmp"
        Me.Cmd_Centre_Bmp.Size = New System.Drawing.Size(23, 22)
        Me.Cmd_Centre_Bmp.Text = "Centrage image sur click"
        '
        'Cmd_Sup_Route_Ou_Pt
        '
        Me.Cmd_Sup_Route_Ou_Pt.Image = CType(resources.GetObject("Cmd_Sup_Route_Ou_Pt.Image"), System.Drawing.Image)
        Me.Cmd_Sup_Route_Ou_Pt.Name = "Cmd_Sup_Route_Ou_Pt"
        Me.Cmd_Sup_Route_Ou_Pt.Size = New System.Drawing.Size(23, 22)
        '
        'L_MouseBmp
        '
        Me.L_MouseBmp.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.L_MouseBmp.Location = New System.Drawing.Point(12, 413)
        Me.L_MouseBmp.Name = "L_MouseBmp"
        Me.L_MouseBmp.Size = New System.Drawing.Size(108, 17)
        Me.L_MouseBmp.TabIndex = 2
        Me.L_MouseBmp.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'HScroll
        '
        Me.HScroll.Location = New System.Drawing.Point(138, 349)
        Me.HScroll.Name = "HScroll"
        Me.HScroll.Size = New System.Drawing.Size(80, 16)
        Me.HScroll.TabIndex = 3
        Me.HScroll.Visible = False
        '
        'VScroll
        '
        Me.VScroll.Location = New System.Drawing.Point(128, 244)
        Me.VScroll.Name = "VScroll"
        Me.VScroll.Size = New System.Drawing.Size(16, 80)
        Me.VScroll.TabIndex = 4
        Me.VScroll.Visible = False
        '
        'Pic
        '
        Me.Pic.BackColor = System.Drawing.Color.Black
        Me.Pic.Location = New System.Drawing.Point(19, 64)
        Me.Pic.Name = "Pic"
        Me.Pic.Size = New System.Drawing.Size(270, 128)
        Me.Pic.TabIndex = 5
        Me.Pic.TabStop = False
        Me.Pic.Visible = False
        '
        'Fram_Compile
        '
        Me.Fram_Compile.Controls.Add(Me.LCompileNom)
        Me.Fram_Compile.Controls.Add(Me.LCompileNb)
        Me.Fram_Compile.Controls.Add(Me.LCompile)
        Me.Fram_Compile.Controls.Add(Me.LCompileLibLWMVTP)
        Me.Fram_Compile.Location = New System.Drawing.Point(226, 217)
        Me.Fram_Compile.Name = "Fram_Compile"
        Me.Fram_Compile.Size = New System.Drawing.Size(512, 74)
        Me.Fram_Compile.TabIndex = 6
        Me.Fram_Compile.TabStop = False
        Me.Fram_Compile.Text = "Generation"
        Me.Fram_Compile.Visible = False
        '
        'LCompileNom
        '
        Me.LCompileNom.Location = New System.Drawing.Point(21, 51)
        Me.LCompileNom.Name = "LCompileNom"
        Me.LCompileNom.Size = New System.Drawing.Size(441, 11)
        Me.LCompileNom.TabIndex = 3
        '
        'LCompileNb
        '
        Me.LCompileNb.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.LCompileNb.Location = New System.Drawing.Point(383, 29)
        Me.LCompileNb.Name = "LCompileNb"
        Me.LCompileNb.Size = New System.Drawing.Size(80, 14)
        Me.LCompileNb.TabIndex = 2
        Me.LCompileNb.Text = "Label1"
        '
        'LCompile
        '
        Me.LCompile.BackColor = System.Drawing.Color.White
        Me.LCompile.Location = New System.Drawing.Point(101, 29)
        Me.LCompile.Name = "LCompile"
        Me.LCompile.Size = New System.Drawing.Size(276, 14)
        Me.LCompile.TabIndex = 1
        Me.LCompile.Text = "Label1"
        '
        'LCompileLibLWMVTP
        '
        Me.LCompileLibLWMVTP.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.LCompileLibLWMVTP.Location = New System.Drawing.Point(15, 29)
        Me.LCompileLibLWMVTP.Name = "LCompileLibLWMVTP"
        Me.LCompileLibLWMVTP.Size = New System.Drawing.Size(80, 14)
        Me.LCompileLibLWMVTP.TabIndex = 0
        Me.LCompileLibLWMVTP.Text = "Label1"
        '
        'Fram_creat_2500
        '
        Me.Fram_creat_2500.Controls.Add(Me.LPourCent)
        Me.Fram_creat_2500.Controls.Add(Me.LNbTex)
        Me.Fram_creat_2500.Controls.Add(Me.LTex2500)
        Me.Fram_creat_2500.Location = New System.Drawing.Point(257, 321)
        Me.Fram_creat_2500.Name = "Fram_creat_2500"
        Me.Fram_creat_2500.Size = New System.Drawing.Size(497, 76)
        Me.Fram_creat_2500.TabIndex = 7
        Me.Fram_creat_2500.TabStop = False
        Me.Fram_creat_2500.Visible = False
        '
        'LPourCent
        '
        Me.LPourCent.BackColor = System.Drawing.Color.CornflowerBlue
        Me.LPourCent.Location = New System.Drawing.Point(150, 47)
        Me.LPourCent.Name = "LPourCent"
        Me.LPourCent.Size = New System.Drawing.Size(139, 14)
        Me.LPourCent.TabIndex = 2
        Me.LPourCent.Text = "Label1"
        '
        'LNbTex
        '
        Me.LNbTex.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.LNbTex.Location = New System.Drawing.Point(398, 28)
        Me.LNbTex.Name = "LNbTex"
        Me.LNbTex.Size = New System.Drawing.Size(57, 14)
        Me.LNbTex.TabIndex = 1
        Me.LNbTex.Text = "Label1"
        '
        'LTex2500
        '
        Me.LTex2500.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.LTex2500.Location = New System.Drawing.Point(17, 28)
        Me.LTex2500.Name = "LTex2500"
        Me.LTex2500.Size = New System.Drawing.Size(362, 14)
        Me.LTex2500.TabIndex = 0
        Me.LTex2500.Text = "Label1"
        '
        'L_Lat
        '
        Me.L_Lat.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.L_Lat.Location = New System.Drawing.Point(131, 413)
        Me.L_Lat.Name = "L_Lat"
        Me.L_Lat.Size = New System.Drawing.Size(86, 17)
        Me.L_Lat.TabIndex = 8
        Me.L_Lat.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'L_Lon
        '
        Me.L_Lon.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.L_Lon.Location = New System.Drawing.Point(223, 413)
        Me.L_Lon.Name = "L_Lon"
        Me.L_Lon.Size = New System.Drawing.Size(86, 17)
        Me.L_Lon.TabIndex = 9
        Me.L_Lon.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'L_LatDec
        '
        Me.L_LatDec.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.L_LatDec.Location = New System.Drawing.Point(326, 412)
        Me.L_LatDec.Name = "L_LatDec"
        Me.L_LatDec.Size = New System.Drawing.Size(85, 17)
        Me.L_LatDec.TabIndex = 10
        Me.L_LatDec.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'L_LonDec
        '
        Me.L_LonDec.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.L_LonDec.Location = New System.Drawing.Point(428, 413)
        Me.L_LonDec.Name = "L_LonDec"
        Me.L_LonDec.Size = New System.Drawing.Size(85, 17)
        Me.L_LonDec.TabIndex = 11
        Me.L_LonDec.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'L_PosX
        '
        Me.L_PosX.BackColor = System.Drawing.SystemColors.GradientInactiveCaption
        Me.L_PosX.Location = New System.Drawing.Point(530, 413)
        Me.L_PosX.Name = "L_PosX"
        Me.L_PosX.Size = New System.Drawing.Size(62, 17)
        Me.L_PosX.TabIndex = 12
        Me.L_PosX.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'L_PosY
        '
        Me.L_PosY.BackColor = System.Drawing.SystemColors.GradientInactiveCaption
        Me.L_PosY.Location = New System.Drawing.Point(609, 413)
        Me.L_PosY.Name = "L_PosY"
        Me.L_PosY.Size = New System.Drawing.Size(62, 17)
        Me.L_PosY.TabIndex = 13
        Me.L_PosY.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Frm
        '
        Me.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.ClientSize = New System.Drawing.Size(781, 460)
        Me.Controls.Add(Me.L_PosY)
        Me.Controls.Add(Me.L_PosX)
        Me.Controls.Add(Me.L_LonDec)
        Me.Controls.Add(Me.L_LatDec)
        Me.Controls.Add(Me.L_Lon)
        Me.Controls.Add(Me.L_Lat)
        Me.Controls.Add(Me.Pic)
        Me.Controls.Add(Me.Fram_creat_2500)
        Me.Controls.Add(Me.Fram_Compile)
        Me.Controls.Add(Me.VScroll)
        Me.Controls.Add(Me.HScroll)
        Me.Controls.Add(Me.L_MouseBmp)
        Me.Controls.Add(Me.ToolStrip1)
        Me.Controls.Add(Me.MnuStrip)
        Me.Cursor = System.Windows.Forms.Cursors.Default
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.KeyPreview = True
        Me.MainMenuStrip = Me.MnuStrip
        Me.MinimizeBox = False
        Me.Name = "Frm"
        Me.Text = "Frm"
        Me.MnuStrip.ResumeLayout(False)
        Me.MnuStrip.PerformLayout()
        Me.ToolStrip1.ResumeLayout(False)
        Me.ToolStrip1.PerformLayout()
        CType(Me.Pic, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Fram_Compile.ResumeLayout(False)
        Me.Fram_creat_2500.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
End Class
