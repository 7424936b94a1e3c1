<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Frm_PPro
    Inherits System.Windows.Forms.Form

    'Form remplace la mΘthode Dispose pour nettoyer la liste des composants.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Requise par le Concepteur Windows Form
    Private components As System.ComponentModel.IContainer

    'REMARQUE : la procΘdure suivante est requise par le Concepteur Windows Form
    'Elle peut Ωtre modifiΘe en utilisant le Concepteur Windows Form.
    'Ne la modifiez pas avec l'Εditeur de code.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Frm_PPro))
        Me.Fram_ParmDeb = New System.Windows.Forms.GroupBox()
        Me.Cmd_Next_Projet = New System.Windows.Forms.Button()
        Me.NomProjet = New System.Windows.Forms.Label()
        Me.Lb_Projet = New System.Windows.Forms.Label()
        Me.Fram_Carte = New System.Windows.Forms.GroupBox()
        Me.L_DimCarte = New System.Windows.Forms.Label()
        Me.Cmd_Next_Carte = New System.Windows.Forms.Button()
        Me.Carte = New System.Windows.Forms.Label()
        Me.Lb_Tuile = New System.Windows.Forms.Label()
        Me.Fram_Out = New System.Windows.Forms.GroupBox()
        Me.L_LargPiste_RefPiste = New System.Windows.Forms.Label()
        Me.L_LgPiste_RefPiste = New System.Windows.Forms.Label()
        Me.L_Larg_Piste = New System.Windows.Forms.Label()
        Me.L_Lg_Piste = New System.Windows.Forms.Label()
        Me.L_Altitude_RefPiste = New System.Windows.Forms.Label()
        Me.Label26 = New System.Windows.Forms.Label()
        Me.L_Dir_RefPiste = New System.Windows.Forms.Label()
        Me.L_Dir = New System.Windows.Forms.Label()
        Me.L_Lon_RefPiste = New System.Windows.Forms.Label()
        Me.L_Lat_RefPiste = New System.Windows.Forms.Label()
        Me.Label23 = New System.Windows.Forms.Label()
        Me.Label22 = New System.Windows.Forms.Label()
        Me.L_Airport = New System.Windows.Forms.Label()
        Me.LBox_Airport = New System.Windows.Forms.ListBox()
        Me.Cmd_Dir_Compilation = New System.Windows.Forms.Button()
        Me.L_Dir_Compilation = New System.Windows.Forms.Label()
        Me.L_DirScene = New System.Windows.Forms.Label()
        Me.CMopen = New System.Windows.Forms.OpenFileDialog()
        Me.Cmd_Cancel = New System.Windows.Forms.Button()
        Me.Cmd_Help = New System.Windows.Forms.Button()
        Me.Cmd_Ok = New System.Windows.Forms.Button()
        Me.Fram_Cadrage = New System.Windows.Forms.GroupBox()
        Me.Cmd_check = New System.Windows.Forms.Button()
        Me.Chk_CenterCadrage = New System.Windows.Forms.CheckBox()
        Me.Fram_2ptsCadrage = New System.Windows.Forms.GroupBox()
        Me.YptEst = New System.Windows.Forms.TextBox()
        Me.XptEst = New System.Windows.Forms.TextBox()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.YptOuest = New System.Windows.Forms.TextBox()
        Me.XptOuest = New System.Windows.Forms.TextBox()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.L_LatPtEst = New System.Windows.Forms.Label()
        Me.L_LatPtOuest = New System.Windows.Forms.Label()
        Me.L_LonPtEst = New System.Windows.Forms.Label()
        Me.L_LonPtOuest = New System.Windows.Forms.Label()
        Me.LatDecPtEst = New System.Windows.Forms.TextBox()
        Me.LonDecPtEst = New System.Windows.Forms.TextBox()
        Me.LatDecPtOuest = New System.Windows.Forms.TextBox()
        Me.LonDecPtOuest = New System.Windows.Forms.TextBox()
        Me.L_Est = New System.Windows.Forms.Label()
        Me.Label18 = New System.Windows.Forms.Label()
        Me.Label19 = New System.Windows.Forms.Label()
        Me.L_Ouest = New System.Windows.Forms.Label()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.Fram_CenterCadrage = New System.Windows.Forms.GroupBox()
        Me.L_LatCenterTrack = New System.Windows.Forms.Label()
        Me.L_LonCenterTrack = New System.Windows.Forms.Label()
        Me.LatMparPixel = New System.Windows.Forms.TextBox()
        Me.LonMparPixel = New System.Windows.Forms.TextBox()
        Me.LatDecCenterTrack = New System.Windows.Forms.TextBox()
        Me.LonDecCenterTrack = New System.Windows.Forms.TextBox()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Fram_Pix_Center = New System.Windows.Forms.GroupBox()
        Me.YCenterTrack = New System.Windows.Forms.TextBox()
        Me.XCenterTrack = New System.Windows.Forms.TextBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Fram_ParmDeb.SuspendLayout()
        Me.Fram_Carte.SuspendLayout()
        Me.Fram_Out.SuspendLayout()
        Me.Fram_Cadrage.SuspendLayout()
        Me.Fram_2ptsCadrage.SuspendLayout()
        Me.Fram_CenterCadrage.SuspendLayout()
        Me.Fram_Pix_Center.SuspendLayout()
        Me.SuspendLayout()
        '
        'Fram_ParmDeb
        '
        Me.Fram_ParmDeb.Controls.Add(Me.Cmd_Next_Projet)
        Me.Fram_ParmDeb.Controls.Add(Me.NomProjet)
        Me.Fram_ParmDeb.Controls.Add(Me.Lb_Projet)
        Me.Fram_ParmDeb.Location = New System.Drawing.Point(12, 8)
        Me.Fram_ParmDeb.Name = "Fram_ParmDeb"
        Me.Fram_ParmDeb.Size = New System.Drawing.Size(706, 51)
        Me.Fram_ParmDeb.TabIndex = 0
        Me.Fram_ParmDeb.TabStop = False
        Me.Fram_ParmDeb.Text = "Projet"
        '
        'Cmd_Next_Projet
        '
        Me.Cmd_Next_Projet.Location = New System.Drawing.Point(606, 18)
        Me.Cmd_Next_Projet.Name = "Cmd_Next_Projet"
        Me.Cmd_Next_Projet.Size = New System.Drawing.Size(76, 20)
        Me.Cmd_Next_Projet.TabIndex = 2
        Me.Cmd_Next_Projet.Text = "Select"
        Me.Cmd_Next_Projet.UseVisualStyleBackColor = True
        '
        'NomProjet
        '
        Me.NomProjet.BackColor = System.Drawing.Color.White
        Me.NomProjet.Location = New System.Drawing.Point(58, 19)
        Me.NomProjet.Name = "NomProjet"
        Me.NomProjet.Size = New System.Drawing.Size(530, 18)
        Me.NomProjet.TabIndex = 1
        '
        'Lb_Projet
        '
        Me.Lb_Projet.Location = New System.Drawing.Point(9, 20)
        Me.Lb_Projet.Name = "Lb_Projet"
        Me.Lb_Projet.Size = New System.Drawing.Size(47, 18)
        Me.Lb_Projet.TabIndex = 0
        Me.Lb_Projet.Text = "Projet :"
        '
        'Fram_Carte
        '
        Me.Fram_Carte.Controls.Add(Me.L_DimCarte)
        Me.Fram_Carte.Controls.Add(Me.Cmd_Next_Carte)
        Me.Fram_Carte.Controls.Add(Me.Carte)
        Me.Fram_Carte.Controls.Add(Me.Lb_Tuile)
        Me.Fram_Carte.Location = New System.Drawing.Point(10, 222)
        Me.Fram_Carte.Name = "Fram_Carte"
        Me.Fram_Carte.Size = New System.Drawing.Size(706, 59)
        Me.Fram_Carte.TabIndex = 1
        Me.Fram_Carte.TabStop = False
        Me.Fram_Carte.Text = "Carte fond"
        '
        'L_DimCarte
        '
        Me.L_DimCarte.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.L_DimCarte.Location = New System.Drawing.Point(223, 42)
        Me.L_DimCarte.Name = "L_DimCarte"
        Me.L_DimCarte.Size = New System.Drawing.Size(225, 14)
        Me.L_DimCarte.TabIndex = 3
        Me.L_DimCarte.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Cmd_Next_Carte
        '
        Me.Cmd_Next_Carte.Location = New System.Drawing.Point(606, 18)
        Me.Cmd_Next_Carte.Name = "Cmd_Next_Carte"
        Me.Cmd_Next_Carte.Size = New System.Drawing.Size(76, 20)
        Me.Cmd_Next_Carte.TabIndex = 2
        Me.Cmd_Next_Carte.Text = "Select"
        Me.Cmd_Next_Carte.UseVisualStyleBackColor = True
        '
        'Carte
        '
        Me.Carte.BackColor = System.Drawing.Color.White
        Me.Carte.Location = New System.Drawing.Point(58, 19)
        Me.Carte.Name = "Carte"
        Me.Carte.Size = New System.Drawing.Size(530, 18)
        Me.Carte.TabIndex = 1
        '
        'Lb_Tuile
        '
        Me.Lb_Tuile.Location = New System.Drawing.Point(9, 20)
        Me.Lb_Tuile.Name = "Lb_Tuile"
        Me.Lb_Tuile.Size = New System.Drawing.Size(47, 18)
        Me.Lb_Tuile.TabIndex = 0
        Me.Lb_Tuile.Text = "Carte:"
        '
        'Fram_Out
        '
        Me.Fram_Out.Controls.Add(Me.L_LargPiste_RefPiste)
        Me.Fram_Out.Controls.Add(Me.L_LgPiste_RefPiste)
        Me.Fram_Out.Controls.Add(Me.L_Larg_Piste)
        Me.Fram_Out.Controls.Add(Me.L_Lg_Piste)
        Me.Fram_Out.Controls.Add(Me.L_Altitude_RefPiste)
        Me.Fram_Out.Controls.Add(Me.Label26)
        Me.Fram_Out.Controls.Add(Me.L_Dir_RefPiste)
        Me.Fram_Out.Controls.Add(Me.L_Dir)
        Me.Fram_Out.Controls.Add(Me.L_Lon_RefPiste)
        Me.Fram_Out.Controls.Add(Me.L_Lat_RefPiste)
        Me.Fram_Out.Controls.Add(Me.Label23)
        Me.Fram_Out.Controls.Add(Me.Label22)
        Me.Fram_Out.Controls.Add(Me.L_Airport)
        Me.Fram_Out.Controls.Add(Me.LBox_Airport)
        Me.Fram_Out.Controls.Add(Me.Cmd_Dir_Compilation)
        Me.Fram_Out.Controls.Add(Me.L_Dir_Compilation)
        Me.Fram_Out.Controls.Add(Me.L_DirScene)
        Me.Fram_Out.Location = New System.Drawing.Point(10, 65)
        Me.Fram_Out.Name = "Fram_Out"
        Me.Fram_Out.Size = New System.Drawing.Size(708, 151)
        Me.Fram_Out.TabIndex = 2
        Me.Fram_Out.TabStop = False
        Me.Fram_Out.Text = "Scene"
        '
        'L_LargPiste_RefPiste
        '
        Me.L_LargPiste_RefPiste.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.L_LargPiste_RefPiste.Location = New System.Drawing.Point(541, 77)
        Me.L_LargPiste_RefPiste.Name = "L_LargPiste_RefPiste"
        Me.L_LargPiste_RefPiste.Size = New System.Drawing.Size(47, 14)
        Me.L_LargPiste_RefPiste.TabIndex = 21
        '
        'L_LgPiste_RefPiste
        '
        Me.L_LgPiste_RefPiste.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.L_LgPiste_RefPiste.Location = New System.Drawing.Point(541, 60)
        Me.L_LgPiste_RefPiste.Name = "L_LgPiste_RefPiste"
        Me.L_LgPiste_RefPiste.Size = New System.Drawing.Size(47, 14)
        Me.L_LgPiste_RefPiste.TabIndex = 20
        '
        'L_Larg_Piste
        '
        Me.L_Larg_Piste.Location = New System.Drawing.Point(466, 78)
        Me.L_Larg_Piste.Name = "L_Larg_Piste"
        Me.L_Larg_Piste.Size = New System.Drawing.Size(72, 16)
        Me.L_Larg_Piste.TabIndex = 19
        Me.L_Larg_Piste.Text = "larg. piste:"
        '
        'L_Lg_Piste
        '
        Me.L_Lg_Piste.Location = New System.Drawing.Point(466, 60)
        Me.L_Lg_Piste.Name = "L_Lg_Piste"
        Me.L_Lg_Piste.Size = New System.Drawing.Size(72, 16)
        Me.L_Lg_Piste.TabIndex = 18
        Me.L_Lg_Piste.Text = "Long. piste:"
        '
        'L_Altitude_RefPiste
        '
        Me.L_Altitude_RefPiste.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.L_Altitude_RefPiste.Location = New System.Drawing.Point(364, 94)
        Me.L_Altitude_RefPiste.Name = "L_Altitude_RefPiste"
        Me.L_Altitude_RefPiste.Size = New System.Drawing.Size(47, 14)
        Me.L_Altitude_RefPiste.TabIndex = 17
        '
        'Label26
        '
        Me.Label26.Location = New System.Drawing.Point(319, 94)
        Me.Label26.Name = "Label26"
        Me.Label26.Size = New System.Drawing.Size(39, 17)
        Me.Label26.TabIndex = 16
        Me.Label26.Text = "Alt.:"
        '
        'L_Dir_RefPiste
        '
        Me.L_Dir_RefPiste.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.L_Dir_RefPiste.Location = New System.Drawing.Point(541, 94)
        Me.L_Dir_RefPiste.Name = "L_Dir_RefPiste"
        Me.L_Dir_RefPiste.Size = New System.Drawing.Size(47, 14)
        Me.L_Dir_RefPiste.TabIndex = 15
        '
        'L_Dir
        '
        Me.L_Dir.Location = New System.Drawing.Point(466, 94)
        Me.L_Dir.Name = "L_Dir"
        Me.L_Dir.Size = New System.Drawing.Size(39, 17)
        Me.L_Dir.TabIndex = 14
        Me.L_Dir.Text = "Dir.:"
        '
        'L_Lon_RefPiste
        '
        Me.L_Lon_RefPiste.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.L_Lon_RefPiste.Location = New System.Drawing.Point(364, 77)
        Me.L_Lon_RefPiste.Name = "L_Lon_RefPiste"
        Me.L_Lon_RefPiste.Size = New System.Drawing.Size(69, 14)
        Me.L_Lon_RefPiste.TabIndex = 13
        '
        'L_Lat_RefPiste
        '
        Me.L_Lat_RefPiste.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.L_Lat_RefPiste.Location = New System.Drawing.Point(364, 60)
        Me.L_Lat_RefPiste.Name = "L_Lat_RefPiste"
        Me.L_Lat_RefPiste.Size = New System.Drawing.Size(69, 14)
        Me.L_Lat_RefPiste.TabIndex = 12
        '
        'Label23
        '
        Me.Label23.Location = New System.Drawing.Point(319, 77)
        Me.Label23.Name = "Label23"
        Me.Label23.Size = New System.Drawing.Size(39, 17)
        Me.Label23.TabIndex = 11
        Me.Label23.Text = "Lon.:"
        '
        'Label22
        '
        Me.Label22.Location = New System.Drawing.Point(319, 60)
        Me.Label22.Name = "Label22"
        Me.Label22.Size = New System.Drawing.Size(39, 17)
        Me.Label22.TabIndex = 10
        Me.Label22.Text = "Lat.:"
        '
        'L_Airport
        '
        Me.L_Airport.Location = New System.Drawing.Point(8, 87)
        Me.L_Airport.Name = "L_Airport"
        Me.L_Airport.Size = New System.Drawing.Size(79, 21)
        Me.L_Airport.TabIndex = 9
        Me.L_Airport.Text = "Aerodromes :"
        Me.L_Airport.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'LBox_Airport
        '
        Me.LBox_Airport.FormattingEnabled = True
        Me.LBox_Airport.Location = New System.Drawing.Point(96, 50)
        Me.LBox_Airport.Name = "LBox_Airport"
        Me.LBox_Airport.Size = New System.Drawing.Size(199, 95)
        Me.LBox_Airport.TabIndex = 8
        '
        'Cmd_Dir_Compilation
        '
        Me.Cmd_Dir_Compilation.Location = New System.Drawing.Point(608, 16)
        Me.Cmd_Dir_Compilation.Name = "Cmd_Dir_Compilation"
        Me.Cmd_Dir_Compilation.Size = New System.Drawing.Size(76, 20)
        Me.Cmd_Dir_Compilation.TabIndex = 4
        Me.Cmd_Dir_Compilation.Text = "Select"
        Me.Cmd_Dir_Compilation.UseVisualStyleBackColor = True
        '
        'L_Dir_Compilation
        '
        Me.L_Dir_Compilation.BackColor = System.Drawing.Color.White
        Me.L_Dir_Compilation.Location = New System.Drawing.Point(76, 20)
        Me.L_Dir_Compilation.Name = "L_Dir_Compilation"
        Me.L_Dir_Compilation.Size = New System.Drawing.Size(514, 18)
        Me.L_Dir_Compilation.TabIndex = 1
        '
        'L_DirScene
        '
        Me.L_DirScene.Location = New System.Drawing.Point(10, 20)
        Me.L_DirScene.Name = "L_DirScene"
        Me.L_DirScene.Size = New System.Drawing.Size(74, 18)
        Me.L_DirScene.TabIndex = 0
        Me.L_DirScene.Text = "Répertoire :"
        '
        'Cmd_Cancel
        '
        Me.Cmd_Cancel.Location = New System.Drawing.Point(282, 584)
        Me.Cmd_Cancel.Name = "Cmd_Cancel"
        Me.Cmd_Cancel.Size = New System.Drawing.Size(72, 27)
        Me.Cmd_Cancel.TabIndex = 7
        Me.Cmd_Cancel.Text = "Cancel"
        Me.Cmd_Cancel.UseVisualStyleBackColor = True
        '
        'Cmd_Help
        '
        Me.Cmd_Help.Enabled = False
        Me.Cmd_Help.Image = CType(resources.GetObject("Cmd_Help.Image"), System.Drawing.Image)
        Me.Cmd_Help.Location = New System.Drawing.Point(394, 586)
        Me.Cmd_Help.Name = "Cmd_Help"
        Me.Cmd_Help.Size = New System.Drawing.Size(27, 23)
        Me.Cmd_Help.TabIndex = 8
        Me.Cmd_Help.UseVisualStyleBackColor = True
        '
        'Cmd_Ok
        '
        Me.Cmd_Ok.Location = New System.Drawing.Point(453, 584)
        Me.Cmd_Ok.Name = "Cmd_Ok"
        Me.Cmd_Ok.Size = New System.Drawing.Size(72, 27)
        Me.Cmd_Ok.TabIndex = 9
        Me.Cmd_Ok.Text = "OK"
        Me.Cmd_Ok.UseVisualStyleBackColor = True
        '
        'Fram_Cadrage
        '
        Me.Fram_Cadrage.Controls.Add(Me.Cmd_check)
        Me.Fram_Cadrage.Controls.Add(Me.Chk_CenterCadrage)
        Me.Fram_Cadrage.Controls.Add(Me.Fram_2ptsCadrage)
        Me.Fram_Cadrage.Controls.Add(Me.Fram_CenterCadrage)
        Me.Fram_Cadrage.Controls.Add(Me.Fram_Pix_Center)
        Me.Fram_Cadrage.Location = New System.Drawing.Point(10, 287)
        Me.Fram_Cadrage.Name = "Fram_Cadrage"
        Me.Fram_Cadrage.Size = New System.Drawing.Size(832, 281)
        Me.Fram_Cadrage.TabIndex = 10
        Me.Fram_Cadrage.TabStop = False
        Me.Fram_Cadrage.Text = "Cadrage scène"
        '
        'Cmd_check
        '
        Me.Cmd_check.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.Cmd_check.Location = New System.Drawing.Point(768, 193)
        Me.Cmd_check.Name = "Cmd_check"
        Me.Cmd_check.Size = New System.Drawing.Size(56, 23)
        Me.Cmd_check.TabIndex = 30
        Me.Cmd_check.Text = "Check"
        Me.Cmd_check.UseVisualStyleBackColor = False
        '
        'Chk_CenterCadrage
        '
        Me.Chk_CenterCadrage.Checked = True
        Me.Chk_CenterCadrage.CheckState = System.Windows.Forms.CheckState.Checked
        Me.Chk_CenterCadrage.Location = New System.Drawing.Point(8, 144)
        Me.Chk_CenterCadrage.Name = "Chk_CenterCadrage"
        Me.Chk_CenterCadrage.Size = New System.Drawing.Size(157, 17)
        Me.Chk_CenterCadrage.TabIndex = 3
        Me.Chk_CenterCadrage.Text = "Cadrage sur centre"
        Me.Chk_CenterCadrage.UseVisualStyleBackColor = True
        '
        'Fram_2ptsCadrage
        '
        Me.Fram_2ptsCadrage.Controls.Add(Me.YptEst)
        Me.Fram_2ptsCadrage.Controls.Add(Me.XptEst)
        Me.Fram_2ptsCadrage.Controls.Add(Me.Label10)
        Me.Fram_2ptsCadrage.Controls.Add(Me.Label11)
        Me.Fram_2ptsCadrage.Controls.Add(Me.YptOuest)
        Me.Fram_2ptsCadrage.Controls.Add(Me.XptOuest)
        Me.Fram_2ptsCadrage.Controls.Add(Me.Label8)
        Me.Fram_2ptsCadrage.Controls.Add(Me.Label9)
        Me.Fram_2ptsCadrage.Controls.Add(Me.L_LatPtEst)
        Me.Fram_2ptsCadrage.Controls.Add(Me.L_LatPtOuest)
        Me.Fram_2ptsCadrage.Controls.Add(Me.L_LonPtEst)
        Me.Fram_2ptsCadrage.Controls.Add(Me.L_LonPtOuest)
        Me.Fram_2ptsCadrage.Controls.Add(Me.LatDecPtEst)
        Me.Fram_2ptsCadrage.Controls.Add(Me.LonDecPtEst)
        Me.Fram_2ptsCadrage.Controls.Add(Me.LatDecPtOuest)
        Me.Fram_2ptsCadrage.Controls.Add(Me.LonDecPtOuest)
        Me.Fram_2ptsCadrage.Controls.Add(Me.L_Est)
        Me.Fram_2ptsCadrage.Controls.Add(Me.Label18)
        Me.Fram_2ptsCadrage.Controls.Add(Me.Label19)
        Me.Fram_2ptsCadrage.Controls.Add(Me.L_Ouest)
        Me.Fram_2ptsCadrage.Controls.Add(Me.Label12)
        Me.Fram_2ptsCadrage.Controls.Add(Me.Label13)
        Me.Fram_2ptsCadrage.Enabled = False
        Me.Fram_2ptsCadrage.Location = New System.Drawing.Point(433, 29)
        Me.Fram_2ptsCadrage.Name = "Fram_2ptsCadrage"
        Me.Fram_2ptsCadrage.Size = New System.Drawing.Size(391, 147)
        Me.Fram_2ptsCadrage.TabIndex = 2
        Me.Fram_2ptsCadrage.TabStop = False
        Me.Fram_2ptsCadrage.Text = "Cadrage sur 2 points"
        '
        'YptEst
        '
        Me.YptEst.Location = New System.Drawing.Point(338, 37)
        Me.YptEst.Name = "YptEst"
        Me.YptEst.Size = New System.Drawing.Size(38, 20)
        Me.YptEst.TabIndex = 29
        '
        'XptEst
        '
        Me.XptEst.Location = New System.Drawing.Point(338, 93)
        Me.XptEst.Name = "XptEst"
        Me.XptEst.Size = New System.Drawing.Size(38, 20)
        Me.XptEst.TabIndex = 28
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.Label10.Location = New System.Drawing.Point(316, 38)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(17, 13)
        Me.Label10.TabIndex = 27
        Me.Label10.Text = "Y:"
        '
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.Label11.Location = New System.Drawing.Point(315, 98)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(17, 13)
        Me.Label11.TabIndex = 26
        Me.Label11.Text = "X:"
        '
        'YptOuest
        '
        Me.YptOuest.Location = New System.Drawing.Point(140, 37)
        Me.YptOuest.Name = "YptOuest"
        Me.YptOuest.Size = New System.Drawing.Size(38, 20)
        Me.YptOuest.TabIndex = 25
        '
        'XptOuest
        '
        Me.XptOuest.Location = New System.Drawing.Point(140, 93)
        Me.XptOuest.Name = "XptOuest"
        Me.XptOuest.Size = New System.Drawing.Size(38, 20)
        Me.XptOuest.TabIndex = 24
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Location = New System.Drawing.Point(118, 43)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(17, 13)
        Me.Label8.TabIndex = 23
        Me.Label8.Text = "Y:"
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Location = New System.Drawing.Point(117, 98)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(17, 13)
        Me.Label9.TabIndex = 22
        Me.Label9.Text = "X:"
        '
        'L_LatPtEst
        '
        Me.L_LatPtEst.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.L_LatPtEst.Location = New System.Drawing.Point(233, 67)
        Me.L_LatPtEst.Name = "L_LatPtEst"
        Me.L_LatPtEst.Size = New System.Drawing.Size(88, 13)
        Me.L_LatPtEst.TabIndex = 21
        '
        'L_LatPtOuest
        '
        Me.L_LatPtOuest.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.L_LatPtOuest.Location = New System.Drawing.Point(38, 67)
        Me.L_LatPtOuest.Name = "L_LatPtOuest"
        Me.L_LatPtOuest.Size = New System.Drawing.Size(84, 13)
        Me.L_LatPtOuest.TabIndex = 20
        '
        'L_LonPtEst
        '
        Me.L_LonPtEst.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.L_LonPtEst.Location = New System.Drawing.Point(233, 120)
        Me.L_LonPtEst.Name = "L_LonPtEst"
        Me.L_LonPtEst.Size = New System.Drawing.Size(88, 13)
        Me.L_LonPtEst.TabIndex = 19
        '
        'L_LonPtOuest
        '
        Me.L_LonPtOuest.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.L_LonPtOuest.Location = New System.Drawing.Point(38, 119)
        Me.L_LonPtOuest.Name = "L_LonPtOuest"
        Me.L_LonPtOuest.Size = New System.Drawing.Size(84, 13)
        Me.L_LonPtOuest.TabIndex = 18
        '
        'LatDecPtEst
        '
        Me.LatDecPtEst.Location = New System.Drawing.Point(231, 37)
        Me.LatDecPtEst.Name = "LatDecPtEst"
        Me.LatDecPtEst.Size = New System.Drawing.Size(69, 20)
        Me.LatDecPtEst.TabIndex = 17
        '
        'LonDecPtEst
        '
        Me.LonDecPtEst.Location = New System.Drawing.Point(231, 93)
        Me.LonDecPtEst.Name = "LonDecPtEst"
        Me.LonDecPtEst.Size = New System.Drawing.Size(69, 20)
        Me.LonDecPtEst.TabIndex = 16
        '
        'LatDecPtOuest
        '
        Me.LatDecPtOuest.Location = New System.Drawing.Point(36, 37)
        Me.LatDecPtOuest.Name = "LatDecPtOuest"
        Me.LatDecPtOuest.Size = New System.Drawing.Size(69, 20)
        Me.LatDecPtOuest.TabIndex = 15
        '
        'LonDecPtOuest
        '
        Me.LonDecPtOuest.Location = New System.Drawing.Point(36, 93)
        Me.LonDecPtOuest.Name = "LonDecPtOuest"
        Me.LonDecPtOuest.Size = New System.Drawing.Size(69, 20)
        Me.LonDecPtOuest.TabIndex = 14
        '
        'L_Est
        '
        Me.L_Est.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.L_Est.Location = New System.Drawing.Point(251, 16)
        Me.L_Est.Name = "L_Est"
        Me.L_Est.Size = New System.Drawing.Size(35, 13)
        Me.L_Est.TabIndex = 13
        Me.L_Est.Text = "Est"
        '
        'Label18
        '
        Me.Label18.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.Label18.Location = New System.Drawing.Point(201, 38)
        Me.Label18.Name = "Label18"
        Me.Label18.Size = New System.Drawing.Size(37, 13)
        Me.Label18.TabIndex = 10
        Me.Label18.Text = "Lat."
        '
        'Label19
        '
        Me.Label19.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.Label19.Location = New System.Drawing.Point(201, 96)
        Me.Label19.Name = "Label19"
        Me.Label19.Size = New System.Drawing.Size(37, 15)
        Me.Label19.TabIndex = 9
        Me.Label19.Text = "Lon."
        '
        'L_Ouest
        '
        Me.L_Ouest.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.L_Ouest.Location = New System.Drawing.Point(47, 18)
        Me.L_Ouest.Name = "L_Ouest"
        Me.L_Ouest.Size = New System.Drawing.Size(43, 13)
        Me.L_Ouest.TabIndex = 8
        Me.L_Ouest.Text = "Ouest"
        '
        'Label12
        '
        Me.Label12.Location = New System.Drawing.Point(6, 40)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(37, 13)
        Me.Label12.TabIndex = 5
        Me.Label12.Text = "Lat."
        '
        'Label13
        '
        Me.Label13.Location = New System.Drawing.Point(6, 98)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(37, 13)
        Me.Label13.TabIndex = 4
        Me.Label13.Text = "Lon."
        '
        'Fram_CenterCadrage
        '
        Me.Fram_CenterCadrage.Controls.Add(Me.L_LatCenterTrack)
        Me.Fram_CenterCadrage.Controls.Add(Me.L_LonCenterTrack)
        Me.Fram_CenterCadrage.Controls.Add(Me.LatMparPixel)
        Me.Fram_CenterCadrage.Controls.Add(Me.LonMparPixel)
        Me.Fram_CenterCadrage.Controls.Add(Me.LatDecCenterTrack)
        Me.Fram_CenterCadrage.Controls.Add(Me.LonDecCenterTrack)
        Me.Fram_CenterCadrage.Controls.Add(Me.Label7)
        Me.Fram_CenterCadrage.Controls.Add(Me.Label6)
        Me.Fram_CenterCadrage.Controls.Add(Me.Label5)
        Me.Fram_CenterCadrage.Controls.Add(Me.Label4)
        Me.Fram_CenterCadrage.Location = New System.Drawing.Point(181, 29)
        Me.Fram_CenterCadrage.Name = "Fram_CenterCadrage"
        Me.Fram_CenterCadrage.Size = New System.Drawing.Size(236, 147)
        Me.Fram_CenterCadrage.TabIndex = 1
        Me.Fram_CenterCadrage.TabStop = False
        Me.Fram_CenterCadrage.Text = "Cadrage sur centre piste"
        '
        'L_LatCenterTrack
        '
        Me.L_LatCenterTrack.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.L_LatCenterTrack.Location = New System.Drawing.Point(46, 65)
        Me.L_LatCenterTrack.Name = "L_LatCenterTrack"
        Me.L_LatCenterTrack.Size = New System.Drawing.Size(84, 13)
        Me.L_LatCenterTrack.TabIndex = 11
        '
        'L_LonCenterTrack
        '
        Me.L_LonCenterTrack.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.L_LonCenterTrack.Location = New System.Drawing.Point(46, 120)
        Me.L_LonCenterTrack.Name = "L_LonCenterTrack"
        Me.L_LonCenterTrack.Size = New System.Drawing.Size(84, 13)
        Me.L_LonCenterTrack.TabIndex = 10
        '
        'LatMparPixel
        '
        Me.LatMparPixel.Location = New System.Drawing.Point(172, 37)
        Me.LatMparPixel.Name = "LatMparPixel"
        Me.LatMparPixel.Size = New System.Drawing.Size(58, 20)
        Me.LatMparPixel.TabIndex = 9
        '
        'LonMparPixel
        '
        Me.LonMparPixel.Location = New System.Drawing.Point(172, 93)
        Me.LonMparPixel.Name = "LonMparPixel"
        Me.LonMparPixel.Size = New System.Drawing.Size(58, 20)
        Me.LonMparPixel.TabIndex = 8
        '
        'LatDecCenterTrack
        '
        Me.LatDecCenterTrack.Location = New System.Drawing.Point(45, 37)
        Me.LatDecCenterTrack.Name = "LatDecCenterTrack"
        Me.LatDecCenterTrack.Size = New System.Drawing.Size(69, 20)
        Me.LatDecCenterTrack.TabIndex = 7
        '
        'LonDecCenterTrack
        '
        Me.LonDecCenterTrack.Location = New System.Drawing.Point(45, 93)
        Me.LonDecCenterTrack.Name = "LonDecCenterTrack"
        Me.LonDecCenterTrack.Size = New System.Drawing.Size(69, 20)
        Me.LonDecCenterTrack.TabIndex = 6
        '
        'Label7
        '
        Me.Label7.Location = New System.Drawing.Point(120, 43)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(46, 13)
        Me.Label7.TabIndex = 5
        Me.Label7.Text = "M/pixel:"
        '
        'Label6
        '
        Me.Label6.Location = New System.Drawing.Point(120, 98)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(46, 13)
        Me.Label6.TabIndex = 4
        Me.Label6.Text = "M/pixel:"
        '
        'Label5
        '
        Me.Label5.Location = New System.Drawing.Point(5, 40)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(37, 13)
        Me.Label5.TabIndex = 1
        Me.Label5.Text = "Lat."
        '
        'Label4
        '
        Me.Label4.Location = New System.Drawing.Point(5, 98)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(37, 13)
        Me.Label4.TabIndex = 0
        Me.Label4.Text = "Lon."
        '
        'Fram_Pix_Center
        '
        Me.Fram_Pix_Center.Controls.Add(Me.YCenterTrack)
        Me.Fram_Pix_Center.Controls.Add(Me.XCenterTrack)
        Me.Fram_Pix_Center.Controls.Add(Me.Label2)
        Me.Fram_Pix_Center.Controls.Add(Me.Label1)
        Me.Fram_Pix_Center.Location = New System.Drawing.Point(6, 29)
        Me.Fram_Pix_Center.Name = "Fram_Pix_Center"
        Me.Fram_Pix_Center.Size = New System.Drawing.Size(159, 92)
        Me.Fram_Pix_Center.TabIndex = 0
        Me.Fram_Pix_Center.TabStop = False
        Me.Fram_Pix_Center.Text = "Centre de la piste dans carte"
        '
        'YCenterTrack
        '
        Me.YCenterTrack.Location = New System.Drawing.Point(55, 58)
        Me.YCenterTrack.Name = "YCenterTrack"
        Me.YCenterTrack.Size = New System.Drawing.Size(52, 20)
        Me.YCenterTrack.TabIndex = 3
        '
        'XCenterTrack
        '
        Me.XCenterTrack.Location = New System.Drawing.Point(55, 37)
        Me.XCenterTrack.Name = "XCenterTrack"
        Me.XCenterTrack.Size = New System.Drawing.Size(52, 20)
        Me.XCenterTrack.TabIndex = 2
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(33, 63)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(17, 13)
        Me.Label2.TabIndex = 1
        Me.Label2.Text = "Y:"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(33, 40)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(17, 13)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "X:"
        '
        'Frm_PPro
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(854, 618)
        Me.Controls.Add(Me.Fram_Cadrage)
        Me.Controls.Add(Me.Cmd_Ok)
        Me.Controls.Add(Me.Cmd_Help)
        Me.Controls.Add(Me.Fram_Out)
        Me.Controls.Add(Me.Cmd_Cancel)
        Me.Controls.Add(Me.Fram_Carte)
        Me.Controls.Add(Me.Fram_ParmDeb)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "Frm_PPro"
        Me.ShowInTaskbar = False
        Me.Text = "Paramètres du projet"
        Me.Fram_ParmDeb.ResumeLayout(False)
        Me.Fram_Carte.ResumeLayout(False)
        Me.Fram_Out.ResumeLayout(False)
        Me.Fram_Cadrage.ResumeLayout(False)
        Me.Fram_2ptsCadrage.ResumeLayout(False)
        Me.Fram_2ptsCadrage.PerformLayout()
        Me.Fram_CenterCadrage.ResumeLayout(False)
        Me.Fram_CenterCadrage.PerformLayout()
        Me.Fram_Pix_Center.ResumeLayout(False)
        Me.Fram_Pix_Center.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents Fram_ParmDeb As System.Windows.Forms.GroupBox
    Friend WithEvents Lb_Projet As System.Windows.Forms.Label
    Friend WithEvents Cmd_Next_Projet As System.Windows.Forms.Button
    Friend WithEvents NomProjet As System.Windows.Forms.Label
    Friend WithEvents Fram_Carte As System.Windows.Forms.GroupBox
    Friend WithEvents Cmd_Next_Carte As System.Windows.Forms.Button
    Friend WithEvents Carte As System.Windows.Forms.Label
    Friend WithEvents Lb_Tuile As System.Windows.Forms.Label
    Friend WithEvents Fram_Out As System.Windows.Forms.GroupBox
    Friend WithEvents L_Dir_Compilation As System.Windows.Forms.Label
    Friend WithEvents L_DirScene As System.Windows.Forms.Label
    Friend WithEvents CMopen As System.Windows.Forms.OpenFileDialog
    Friend WithEvents Cmd_Cancel As System.Windows.Forms.Button
    Friend WithEvents Cmd_Help As System.Windows.Forms.Button
    Friend WithEvents Cmd_Ok As System.Windows.Forms.Button
    Friend WithEvents Cmd_Dir_Compilation As System.Windows.Forms.Button
    Friend WithEvents Fram_Cadrage As System.Windows.Forms.GroupBox
    Friend WithEvents Fram_Pix_Center As System.Windows.Forms.GroupBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Fram_CenterCadrage As System.Windows.Forms.GroupBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Fram_2ptsCadrage As System.Windows.Forms.GroupBox
    Friend WithEvents L_Est As System.Windows.Forms.Label
    Friend WithEvents Label18 As System.Windows.Forms.Label
    Friend WithEvents Label19 As System.Windows.Forms.Label
    Friend WithEvents L_Ouest As System.Windows.Forms.Label
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents L_DimCarte As System.Windows.Forms.Label
    Friend WithEvents LatMparPixel As System.Windows.Forms.TextBox
    Friend WithEvents LonMparPixel As System.Windows.Forms.TextBox
    Friend WithEvents LatDecCenterTrack As System.Windows.Forms.TextBox
    Friend WithEvents LonDecCenterTrack As System.Windows.Forms.TextBox
    Friend WithEvents YCenterTrack As System.Windows.Forms.TextBox
    Friend WithEvents XCenterTrack As System.Windows.Forms.TextBox
    Friend WithEvents LatDecPtEst As System.Windows.Forms.TextBox
    Friend WithEvents LonDecPtEst As System.Windows.Forms.TextBox
    Friend WithEvents LatDecPtOuest As System.Windows.Forms.TextBox
    Friend WithEvents LonDecPtOuest As System.Windows.Forms.TextBox
    Friend WithEvents L_LatCenterTrack As System.Windows.Forms.Label
    Friend WithEvents L_LonCenterTrack As System.Windows.Forms.Label
    Friend WithEvents L_LatPtEst As System.Windows.Forms.Label
    Friend WithEvents L_LatPtOuest As System.Windows.Forms.Label
    Friend WithEvents L_LonPtEst As System.Windows.Forms.Label
    Friend WithEvents L_LonPtOuest As System.Windows.Forms.Label
    Friend WithEvents Chk_CenterCadrage As System.Windows.Forms.CheckBox
    Friend WithEvents YptEst As System.Windows.Forms.TextBox
    Friend WithEvents XptEst As System.Windows.Forms.TextBox
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents YptOuest As System.Windows.Forms.TextBox
    Friend WithEvents XptOuest As System.Windows.Forms.TextBox
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents Cmd_check As System.Windows.Forms.Button
    Friend WithEvents L_Airport As System.Windows.Forms.Label
    Friend WithEvents LBox_Airport As System.Windows.Forms.ListBox
    Friend WithEvents L_Dir As System.Windows.Forms.Label
    Friend WithEvents L_Lon_RefPiste As System.Windows.Forms.Label
    Friend WithEvents L_Lat_RefPiste As System.Windows.Forms.Label
    Friend WithEvents Label23 As System.Windows.Forms.Label
    Friend WithEvents Label22 As System.Windows.Forms.Label
    Friend WithEvents L_Dir_RefPiste As System.Windows.Forms.Label
    Friend WithEvents L_Altitude_RefPiste As System.Windows.Forms.Label
    Friend WithEvents Label26 As System.Windows.Forms.Label
    Friend WithEvents L_Lg_Piste As System.Windows.Forms.Label
    Friend WithEvents L_LargPiste_RefPiste As System.Windows.Forms.Label
    Friend WithEvents L_LgPiste_RefPiste As System.Windows.Forms.Label
    Friend WithEvents L_Larg_Piste As System.Windows.Forms.Label
End Class
