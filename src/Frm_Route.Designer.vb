Partial Class Frm_Route
    Inherits System.Windows.Forms.Form

    'REMARQUE : la procédure suivante est requise par le Concepteur Windows Form
    'Elle peut être modifiée à l'aide du Concepteur Windows Form.  
    'Ne la modifiez pas à l'aide de l'éditeur de code.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Frm_Route))
        Me.CMopen = New System.Windows.Forms.OpenFileDialog
        Me.S_Planeur = New System.Windows.Forms.GroupBox
        Me.S_Planeur_L2 = New System.Windows.Forms.Label
        Me.S_Planeur_L1 = New System.Windows.Forms.Label
        Me.S_Planeur_L_Type_Surface = New System.Windows.Forms.GroupBox
        Me.S_Planeur_Opt_Gazon = New System.Windows.Forms.RadioButton
        Me.S_Planeur_Opt_Asphalte = New System.Windows.Forms.RadioButton
        Me.S_Planeur_Opt_Prairie = New System.Windows.Forms.RadioButton
        Me.Cmd_Help_Planeur = New System.Windows.Forms.Button
        Me.Cmd_S_Planeur_Cancel = New System.Windows.Forms.Button
        Me.Cmd_S_Planeur_OK = New System.Windows.Forms.Button
        Me.S_Planeur_Comments = New System.Windows.Forms.TextBox
        Me.L_S_Planeur_Comments = New System.Windows.Forms.Label
        Me.S_Objet = New System.Windows.Forms.GroupBox
        Me.S_Objet_L_Dim2 = New System.Windows.Forms.Label
        Me.PictureBox1 = New System.Windows.Forms.PictureBox
        Me.S_Objet_L_Z = New System.Windows.Forms.Label
        Me.S_Objet_L_Y = New System.Windows.Forms.Label
        Me.S_Objet_L_X = New System.Windows.Forms.Label
        Me.S_Objet_L_Dim = New System.Windows.Forms.Label
        Me.Chk_Visu3D = New System.Windows.Forms.CheckBox
        Me.S_Objet_FileList = New Microsoft.VisualBasic.Compatibility.VB6.FileListBox
        Me.Cmd_S_Objet_Cancel = New System.Windows.Forms.Button
        Me.Cmd_S_Objet_Ok = New System.Windows.Forms.Button
        Me.S_Objet_Comments = New System.Windows.Forms.TextBox
        Me.S_Objet_L_Comments = New System.Windows.Forms.Label
        Me.S_Objet_L_repertoire = New System.Windows.Forms.Label
        Me.S_Objet_Chk_AffDetail = New System.Windows.Forms.CheckBox
        Me.Cmd_S_Objet_Change_Repertoire = New System.Windows.Forms.Button
        Me.S_Objet_Altitude = New System.Windows.Forms.TextBox
        Me.S_Objet_L_HautM = New System.Windows.Forms.Label
        Me.S_Objet_Rotation = New System.Windows.Forms.TextBox
        Me.S_Objet_L_Rotation = New System.Windows.Forms.Label
        Me.S_Objet_CoeffDim = New System.Windows.Forms.TextBox
        Me.S_Objet_L_Rdim = New System.Windows.Forms.Label
        Me.S_objet_DirFicObjet = New System.Windows.Forms.Label
        Me.S_Piste = New System.Windows.Forms.GroupBox
        Me.S_Piste_Fram_Type_Surf = New System.Windows.Forms.GroupBox
        Me.S_Piste_Opt_Gazon = New System.Windows.Forms.RadioButton
        Me.S_Piste_Opt_Asphalte = New System.Windows.Forms.RadioButton
        Me.S_Piste_Opt_Prairie = New System.Windows.Forms.RadioButton
        Me.S_Piste_L_DimTex = New System.Windows.Forms.Label
        Me.S_Piste_L_Dim_Ref = New System.Windows.Forms.Label
        Me.S_piste_Label_Dim_Ref = New System.Windows.Forms.Label
        Me.S_Piste_Comments = New System.Windows.Forms.TextBox
        Me.S_Piste_L_Comments = New System.Windows.Forms.Label
        Me.Cmd_S_Piste_Cancel = New System.Windows.Forms.Button
        Me.Cmd_S_Piste_OK = New System.Windows.Forms.Button
        Me.S_Piste_L_SNumTex = New System.Windows.Forms.Label
        Me.S_Piste_PicAffTex = New System.Windows.Forms.PictureBox
        Me.S_Piste_Dir = New System.Windows.Forms.TextBox
        Me.S_Piste_L_Dir = New System.Windows.Forms.Label
        Me.S_Piste_Largeur = New System.Windows.Forms.TextBox
        Me.S_Piste_L_Largeur = New System.Windows.Forms.Label
        Me.S_Piste_Longueur = New System.Windows.Forms.TextBox
        Me.S_Piste_L_Longueur = New System.Windows.Forms.Label
        Me.Cmd_S_Piste_Select = New System.Windows.Forms.Button
        Me.S_Piste_L_Texture = New System.Windows.Forms.Label
        Me.S_Park = New System.Windows.Forms.GroupBox
        Me.S_Park_L_Resol_Theor = New System.Windows.Forms.Label
        Me.S_Park_L_Resolution_Theor = New System.Windows.Forms.Label
        Me.S_Park_Rotation = New System.Windows.Forms.TextBox
        Me.S_Park_L_Rotation = New System.Windows.Forms.Label
        Me.S_Park_L_Sizes = New System.Windows.Forms.Label
        Me.S_Park_Comments = New System.Windows.Forms.TextBox
        Me.S_Park_L_Comments = New System.Windows.Forms.Label
        Me.Cmd_S_Park_Ok = New System.Windows.Forms.Button
        Me.Cmd_S_Park_Cancel = New System.Windows.Forms.Button
        Me.S_Park_Resolution = New System.Windows.Forms.TextBox
        Me.S_Park_L_Resolution = New System.Windows.Forms.Label
        Me.S_Park_Pic = New System.Windows.Forms.PictureBox
        Me.Cmd_S_Park_Texture = New System.Windows.Forms.Button
        Me.S_Park_L_Texture = New System.Windows.Forms.Label
        Me.S_Park_Label_Texture = New System.Windows.Forms.Label
        Me.S_Ligne = New System.Windows.Forms.GroupBox
        Me.S_Ligne_Opt_8 = New System.Windows.Forms.RadioButton
        Me.S_Ligne_Opt_7 = New System.Windows.Forms.RadioButton
        Me.S_Ligne_Opt_6 = New System.Windows.Forms.RadioButton
        Me.S_Ligne_Opt_5 = New System.Windows.Forms.RadioButton
        Me.PictureBox10 = New System.Windows.Forms.PictureBox
        Me.PictureBox9 = New System.Windows.Forms.PictureBox
        Me.PictureBox8 = New System.Windows.Forms.PictureBox
        Me.PictureBox7 = New System.Windows.Forms.PictureBox
        Me.S_Ligne_Chk_Ferme = New System.Windows.Forms.CheckBox
        Me.S_Ligne_Opt_Plain_DY = New System.Windows.Forms.RadioButton
        Me.S_Ligne_Opt_Plain_Y = New System.Windows.Forms.RadioButton
        Me.S_Ligne_Opt_Plain_W = New System.Windows.Forms.RadioButton
        Me.S_Ligne_Opt_Dot_Y = New System.Windows.Forms.RadioButton
        Me.S_Ligne_Opt_Dot_W = New System.Windows.Forms.RadioButton
        Me.PictureBox6 = New System.Windows.Forms.PictureBox
        Me.PictureBox5 = New System.Windows.Forms.PictureBox
        Me.PictureBox4 = New System.Windows.Forms.PictureBox
        Me.PictureBox3 = New System.Windows.Forms.PictureBox
        Me.PictureBox2 = New System.Windows.Forms.PictureBox
        Me.S_Ligne_Comments = New System.Windows.Forms.TextBox
        Me.S_Ligne_L_Comments = New System.Windows.Forms.Label
        Me.Cmd_S_ligne_Cancel = New System.Windows.Forms.Button
        Me.Cmd_S_Ligne_OK = New System.Windows.Forms.Button
        Me.S_TextureSol = New System.Windows.Forms.GroupBox
        Me.S_Texture_LCoeffMax = New System.Windows.Forms.Label
        Me.S_TextureSol_Coeff = New System.Windows.Forms.TextBox
        Me.S_TextureSol_L_Coeff = New System.Windows.Forms.Label
        Me.S_TextureSol_L_DimMaxPossible = New System.Windows.Forms.Label
        Me.S_TextureSol_PicAffTex = New System.Windows.Forms.PictureBox
        Me.S_TextureSol_Comments = New System.Windows.Forms.TextBox
        Me.S_TextureSol_L_Comments = New System.Windows.Forms.Label
        Me.Cmd_S_TextureSol_Cancel = New System.Windows.Forms.Button
        Me.Cmd_S_TextureSol_Ok = New System.Windows.Forms.Button
        Me.S_TextureSol_DimTexture = New System.Windows.Forms.TextBox
        Me.S_TextureSol_L_DimTex = New System.Windows.Forms.Label
        Me.S_TextureSol_L_DimImage = New System.Windows.Forms.Label
        Me.S_TextureSol_L_Background = New System.Windows.Forms.Label
        Me.S_TextureSol_Fram_Transp = New System.Windows.Forms.GroupBox
        Me.GroupBox2 = New System.Windows.Forms.GroupBox
        Me.Opt_S_textureSol_Transp_256 = New System.Windows.Forms.RadioButton
        Me.Opt_S_textureSol_Transp_224 = New System.Windows.Forms.RadioButton
        Me.Opt_S_textureSol_Transp_192 = New System.Windows.Forms.RadioButton
        Me.Opt_S_textureSol_Transp_160 = New System.Windows.Forms.RadioButton
        Me.Opt_S_textureSol_Transp_128 = New System.Windows.Forms.RadioButton
        Me.Opt_S_textureSol_Transp_96 = New System.Windows.Forms.RadioButton
        Me.Opt_S_textureSol_Transp_64 = New System.Windows.Forms.RadioButton
        Me.Opt_S_textureSol_Transp_0 = New System.Windows.Forms.RadioButton
        Me.S_Foret = New System.Windows.Forms.GroupBox
        Me.S_Foret_Comments = New System.Windows.Forms.TextBox
        Me.S_Foret_L_Comments = New System.Windows.Forms.Label
        Me.S_Foret_L_Haut_Coniferes_Std = New System.Windows.Forms.Label
        Me.S_Foret_L_Haut_Feuillus_Std = New System.Windows.Forms.Label
        Me.Cmd_S_Foret_Ok = New System.Windows.Forms.Button
        Me.Cmd_S_Foret_Cancel = New System.Windows.Forms.Button
        Me.S_Foret_Fram_Repart = New System.Windows.Forms.GroupBox
        Me.S_Foret_Haut_Moy_Coniferes = New System.Windows.Forms.TextBox
        Me.S_Foret_Haut_Moy_Feuillus = New System.Windows.Forms.TextBox
        Me.S_Foret_L_Haut_Moy = New System.Windows.Forms.Label
        Me.S_Foret_Pc_Coniferes = New System.Windows.Forms.TextBox
        Me.S_Foret_Pc_Feuillus = New System.Windows.Forms.TextBox
        Me.S_Foret_L_PC = New System.Windows.Forms.Label
        Me.S_Foret_Chk_Coniferes = New System.Windows.Forms.CheckBox
        Me.S_Foret_Chk_Feuillus = New System.Windows.Forms.CheckBox
        Me.S_Foret_Fram_Density = New System.Windows.Forms.GroupBox
        Me.S_Foret_Opt_Pop_Faible = New System.Windows.Forms.RadioButton
        Me.S_Foret_Opt_Pop_Moy = New System.Windows.Forms.RadioButton
        Me.S_Foret_Opt_Pop_Dense = New System.Windows.Forms.RadioButton
        Me.Fram_Opt_Surf = New System.Windows.Forms.GroupBox
        Me.Opt_Foret = New System.Windows.Forms.RadioButton
        Me.Opt_TextureSol = New System.Windows.Forms.RadioButton
        Me.Opt_Planeur = New System.Windows.Forms.RadioButton
        Me.Opt_Ligne = New System.Windows.Forms.RadioButton
        Me.Opt_Park = New System.Windows.Forms.RadioButton
        Me.Opt_Piste = New System.Windows.Forms.RadioButton
        Me.Fram_Opt_Surf_Tot = New System.Windows.Forms.GroupBox
        Me.Cmd_Opt_Surf_Cancel = New System.Windows.Forms.Button
        Me.Cmd_Opt_Surf_OK = New System.Windows.Forms.Button
        Me.S_Planeur.SuspendLayout()
        Me.S_Planeur_L_Type_Surface.SuspendLayout()
        Me.S_Objet.SuspendLayout()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.S_Piste.SuspendLayout()
        Me.S_Piste_Fram_Type_Surf.SuspendLayout()
        CType(Me.S_Piste_PicAffTex, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.S_Park.SuspendLayout()
        CType(Me.S_Park_Pic, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.S_Ligne.SuspendLayout()
        CType(Me.PictureBox10, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox9, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox8, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox7, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox6, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox5, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox4, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.S_TextureSol.SuspendLayout()
        CType(Me.S_TextureSol_PicAffTex, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.S_TextureSol_Fram_Transp.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.S_Foret.SuspendLayout()
        Me.S_Foret_Fram_Repart.SuspendLayout()
        Me.S_Foret_Fram_Density.SuspendLayout()
        Me.Fram_Opt_Surf.SuspendLayout()
        Me.Fram_Opt_Surf_Tot.SuspendLayout()
        Me.SuspendLayout()
        '
        'S_Planeur
        '
        Me.S_Planeur.Controls.Add(Me.S_Planeur_L2)
        Me.S_Planeur.Controls.Add(Me.S_Planeur_L1)
        Me.S_Planeur.Controls.Add(Me.S_Planeur_L_Type_Surface)
        Me.S_Planeur.Controls.Add(Me.Cmd_Help_Planeur)
        Me.S_Planeur.Controls.Add(Me.Cmd_S_Planeur_Cancel)
        Me.S_Planeur.Controls.Add(Me.Cmd_S_Planeur_OK)
        Me.S_Planeur.Controls.Add(Me.S_Planeur_Comments)
        Me.S_Planeur.Controls.Add(Me.L_S_Planeur_Comments)
        Me.S_Planeur.Location = New System.Drawing.Point(1021, 101)
        Me.S_Planeur.Name = "S_Planeur"
        Me.S_Planeur.Size = New System.Drawing.Size(478, 307)
        Me.S_Planeur.TabIndex = 7
        Me.S_Planeur.TabStop = False
        Me.S_Planeur.Text = "Surface Planeur"
        '
        'S_Planeur_L2
        '
        Me.S_Planeur_L2.Location = New System.Drawing.Point(157, 78)
        Me.S_Planeur_L2.Name = "S_Planeur_L2"
        Me.S_Planeur_L2.Size = New System.Drawing.Size(244, 13)
        Me.S_Planeur_L2.TabIndex = 10
        Me.S_Planeur_L2.Text = "Surface définie par 4 points uniquement"
        '
        'S_Planeur_L1
        '
        Me.S_Planeur_L1.Location = New System.Drawing.Point(157, 51)
        Me.S_Planeur_L1.Name = "S_Planeur_L1"
        Me.S_Planeur_L1.Size = New System.Drawing.Size(161, 13)
        Me.S_Planeur_L1.TabIndex = 9
        Me.S_Planeur_L1.Text = "Prairie = sol bosselé"
        '
        'S_Planeur_L_Type_Surface
        '
        Me.S_Planeur_L_Type_Surface.Controls.Add(Me.S_Planeur_Opt_Gazon)
        Me.S_Planeur_L_Type_Surface.Controls.Add(Me.S_Planeur_Opt_Asphalte)
        Me.S_Planeur_L_Type_Surface.Controls.Add(Me.S_Planeur_Opt_Prairie)
        Me.S_Planeur_L_Type_Surface.Location = New System.Drawing.Point(19, 22)
        Me.S_Planeur_L_Type_Surface.Name = "S_Planeur_L_Type_Surface"
        Me.S_Planeur_L_Type_Surface.Size = New System.Drawing.Size(104, 103)
        Me.S_Planeur_L_Type_Surface.TabIndex = 8
        Me.S_Planeur_L_Type_Surface.TabStop = False
        Me.S_Planeur_L_Type_Surface.Text = "Type surface"
        '
        'S_Planeur_Opt_Gazon
        '
        Me.S_Planeur_Opt_Gazon.AutoSize = True
        Me.S_Planeur_Opt_Gazon.Checked = True
        Me.S_Planeur_Opt_Gazon.Location = New System.Drawing.Point(18, 75)
        Me.S_Planeur_Opt_Gazon.Name = "S_Planeur_Opt_Gazon"
        Me.S_Planeur_Opt_Gazon.Size = New System.Drawing.Size(56, 17)
        Me.S_Planeur_Opt_Gazon.TabIndex = 2
        Me.S_Planeur_Opt_Gazon.TabStop = True
        Me.S_Planeur_Opt_Gazon.Text = "Gazon"
        Me.S_Planeur_Opt_Gazon.UseVisualStyleBackColor = True
        '
        'S_Planeur_Opt_Asphalte
        '
        Me.S_Planeur_Opt_Asphalte.AutoSize = True
        Me.S_Planeur_Opt_Asphalte.Location = New System.Drawing.Point(18, 50)
        Me.S_Planeur_Opt_Asphalte.Name = "S_Planeur_Opt_Asphalte"
        Me.S_Planeur_Opt_Asphalte.Size = New System.Drawing.Size(66, 17)
        Me.S_Planeur_Opt_Asphalte.TabIndex = 1
        Me.S_Planeur_Opt_Asphalte.Text = "Asphalte"
        Me.S_Planeur_Opt_Asphalte.UseVisualStyleBackColor = True
        '
        'S_Planeur_Opt_Prairie
        '
        Me.S_Planeur_Opt_Prairie.AutoSize = True
        Me.S_Planeur_Opt_Prairie.Location = New System.Drawing.Point(18, 25)
        Me.S_Planeur_Opt_Prairie.Name = "S_Planeur_Opt_Prairie"
        Me.S_Planeur_Opt_Prairie.Size = New System.Drawing.Size(54, 17)
        Me.S_Planeur_Opt_Prairie.TabIndex = 0
        Me.S_Planeur_Opt_Prairie.Text = "Prairie"
        Me.S_Planeur_Opt_Prairie.UseVisualStyleBackColor = True
        '
        'Cmd_Help_Planeur
        '
        Me.Cmd_Help_Planeur.Enabled = False
        Me.Cmd_Help_Planeur.Image = CType(resources.GetObject("Cmd_Help_Planeur.Image"), System.Drawing.Image)
        Me.Cmd_Help_Planeur.Location = New System.Drawing.Point(210, 202)
        Me.Cmd_Help_Planeur.Name = "Cmd_Help_Planeur"
        Me.Cmd_Help_Planeur.Size = New System.Drawing.Size(21, 21)
        Me.Cmd_Help_Planeur.TabIndex = 7
        Me.Cmd_Help_Planeur.UseVisualStyleBackColor = True
        '
        'Cmd_S_Planeur_Cancel
        '
        Me.Cmd_S_Planeur_Cancel.Location = New System.Drawing.Point(185, 268)
        Me.Cmd_S_Planeur_Cancel.Name = "Cmd_S_Planeur_Cancel"
        Me.Cmd_S_Planeur_Cancel.Size = New System.Drawing.Size(72, 21)
        Me.Cmd_S_Planeur_Cancel.TabIndex = 6
        Me.Cmd_S_Planeur_Cancel.Text = "Cancel"
        Me.Cmd_S_Planeur_Cancel.UseVisualStyleBackColor = True
        '
        'Cmd_S_Planeur_OK
        '
        Me.Cmd_S_Planeur_OK.Location = New System.Drawing.Point(185, 232)
        Me.Cmd_S_Planeur_OK.Name = "Cmd_S_Planeur_OK"
        Me.Cmd_S_Planeur_OK.Size = New System.Drawing.Size(72, 21)
        Me.Cmd_S_Planeur_OK.TabIndex = 5
        Me.Cmd_S_Planeur_OK.Text = "OK"
        Me.Cmd_S_Planeur_OK.UseVisualStyleBackColor = True
        '
        'S_Planeur_Comments
        '
        Me.S_Planeur_Comments.Location = New System.Drawing.Point(24, 163)
        Me.S_Planeur_Comments.Name = "S_Planeur_Comments"
        Me.S_Planeur_Comments.Size = New System.Drawing.Size(448, 20)
        Me.S_Planeur_Comments.TabIndex = 4
        '
        'L_S_Planeur_Comments
        '
        Me.L_S_Planeur_Comments.Location = New System.Drawing.Point(21, 143)
        Me.L_S_Planeur_Comments.Name = "L_S_Planeur_Comments"
        Me.L_S_Planeur_Comments.Size = New System.Drawing.Size(82, 17)
        Me.L_S_Planeur_Comments.TabIndex = 3
        Me.L_S_Planeur_Comments.Text = "Comments :"
        '
        'S_Objet
        '
        Me.S_Objet.Controls.Add(Me.S_Objet_L_Dim2)
        Me.S_Objet.Controls.Add(Me.PictureBox1)
        Me.S_Objet.Controls.Add(Me.S_Objet_L_Z)
        Me.S_Objet.Controls.Add(Me.S_Objet_L_Y)
        Me.S_Objet.Controls.Add(Me.S_Objet_L_X)
        Me.S_Objet.Controls.Add(Me.S_Objet_L_Dim)
        Me.S_Objet.Controls.Add(Me.Chk_Visu3D)
        Me.S_Objet.Controls.Add(Me.S_Objet_FileList)
        Me.S_Objet.Controls.Add(Me.Cmd_S_Objet_Cancel)
        Me.S_Objet.Controls.Add(Me.Cmd_S_Objet_Ok)
        Me.S_Objet.Controls.Add(Me.S_Objet_Comments)
        Me.S_Objet.Controls.Add(Me.S_Objet_L_Comments)
        Me.S_Objet.Controls.Add(Me.S_Objet_L_repertoire)
        Me.S_Objet.Controls.Add(Me.S_Objet_Chk_AffDetail)
        Me.S_Objet.Controls.Add(Me.Cmd_S_Objet_Change_Repertoire)
        Me.S_Objet.Controls.Add(Me.S_Objet_Altitude)
        Me.S_Objet.Controls.Add(Me.S_Objet_L_HautM)
        Me.S_Objet.Controls.Add(Me.S_Objet_Rotation)
        Me.S_Objet.Controls.Add(Me.S_Objet_L_Rotation)
        Me.S_Objet.Controls.Add(Me.S_Objet_CoeffDim)
        Me.S_Objet.Controls.Add(Me.S_Objet_L_Rdim)
        Me.S_Objet.Controls.Add(Me.S_objet_DirFicObjet)
        Me.S_Objet.Location = New System.Drawing.Point(664, 414)
        Me.S_Objet.Name = "S_Objet"
        Me.S_Objet.Size = New System.Drawing.Size(508, 508)
        Me.S_Objet.TabIndex = 8
        Me.S_Objet.TabStop = False
        Me.S_Objet.Text = "Objet"
        '
        'S_Objet_L_Dim2
        '
        Me.S_Objet_L_Dim2.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.S_Objet_L_Dim2.Location = New System.Drawing.Point(14, 148)
        Me.S_Objet_L_Dim2.Name = "S_Objet_L_Dim2"
        Me.S_Objet_L_Dim2.Size = New System.Drawing.Size(110, 20)
        Me.S_Objet_L_Dim2.TabIndex = 34
        Me.S_Objet_L_Dim2.Text = "l'objet en mètres"
        Me.S_Objet_L_Dim2.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'PictureBox1
        '
        Me.PictureBox1.Image = CType(resources.GetObject("PictureBox1.Image"), System.Drawing.Image)
        Me.PictureBox1.Location = New System.Drawing.Point(24, 225)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(91, 72)
        Me.PictureBox1.TabIndex = 33
        Me.PictureBox1.TabStop = False
        '
        'S_Objet_L_Z
        '
        Me.S_Objet_L_Z.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.S_Objet_L_Z.Location = New System.Drawing.Point(26, 197)
        Me.S_Objet_L_Z.Name = "S_Objet_L_Z"
        Me.S_Objet_L_Z.Size = New System.Drawing.Size(87, 14)
        Me.S_Objet_L_Z.TabIndex = 32
        '
        'S_Objet_L_Y
        '
        Me.S_Objet_L_Y.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.S_Objet_L_Y.Location = New System.Drawing.Point(26, 183)
        Me.S_Objet_L_Y.Name = "S_Objet_L_Y"
        Me.S_Objet_L_Y.Size = New System.Drawing.Size(87, 14)
        Me.S_Objet_L_Y.TabIndex = 31
        '
        'S_Objet_L_X
        '
        Me.S_Objet_L_X.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.S_Objet_L_X.Location = New System.Drawing.Point(26, 168)
        Me.S_Objet_L_X.Name = "S_Objet_L_X"
        Me.S_Objet_L_X.Size = New System.Drawing.Size(87, 15)
        Me.S_Objet_L_X.TabIndex = 30
        '
        'S_Objet_L_Dim
        '
        Me.S_Objet_L_Dim.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.S_Objet_L_Dim.Location = New System.Drawing.Point(14, 128)
        Me.S_Objet_L_Dim.Name = "S_Objet_L_Dim"
        Me.S_Objet_L_Dim.Size = New System.Drawing.Size(110, 20)
        Me.S_Objet_L_Dim.TabIndex = 29
        Me.S_Objet_L_Dim.Text = "Dim. originales de"
        Me.S_Objet_L_Dim.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Chk_Visu3D
        '
        Me.Chk_Visu3D.Location = New System.Drawing.Point(416, 203)
        Me.Chk_Visu3D.Name = "Chk_Visu3D"
        Me.Chk_Visu3D.Size = New System.Drawing.Size(89, 17)
        Me.Chk_Visu3D.TabIndex = 28
        Me.Chk_Visu3D.Text = "Visu 3D"
        Me.Chk_Visu3D.UseVisualStyleBackColor = True
        '
        'S_Objet_FileList
        '
        Me.S_Objet_FileList.FormattingEnabled = True
        Me.S_Objet_FileList.Location = New System.Drawing.Point(129, 83)
        Me.S_Objet_FileList.Name = "S_Objet_FileList"
        Me.S_Objet_FileList.Pattern = "*.*"
        Me.S_Objet_FileList.Size = New System.Drawing.Size(270, 251)
        Me.S_Objet_FileList.TabIndex = 27
        '
        'Cmd_S_Objet_Cancel
        '
        Me.Cmd_S_Objet_Cancel.Location = New System.Drawing.Point(357, 461)
        Me.Cmd_S_Objet_Cancel.Name = "Cmd_S_Objet_Cancel"
        Me.Cmd_S_Objet_Cancel.Size = New System.Drawing.Size(77, 26)
        Me.Cmd_S_Objet_Cancel.TabIndex = 25
        Me.Cmd_S_Objet_Cancel.Text = "Cancel"
        Me.Cmd_S_Objet_Cancel.UseVisualStyleBackColor = True
        '
        'Cmd_S_Objet_Ok
        '
        Me.Cmd_S_Objet_Ok.Location = New System.Drawing.Point(78, 461)
        Me.Cmd_S_Objet_Ok.Name = "Cmd_S_Objet_Ok"
        Me.Cmd_S_Objet_Ok.Size = New System.Drawing.Size(77, 26)
        Me.Cmd_S_Objet_Ok.TabIndex = 24
        Me.Cmd_S_Objet_Ok.Text = "Ok"
        Me.Cmd_S_Objet_Ok.UseVisualStyleBackColor = True
        '
        'S_Objet_Comments
        '
        Me.S_Objet_Comments.Location = New System.Drawing.Point(101, 435)
        Me.S_Objet_Comments.Name = "S_Objet_Comments"
        Me.S_Objet_Comments.Size = New System.Drawing.Size(396, 20)
        Me.S_Objet_Comments.TabIndex = 23
        '
        'S_Objet_L_Comments
        '
        Me.S_Objet_L_Comments.Location = New System.Drawing.Point(14, 439)
        Me.S_Objet_L_Comments.Name = "S_Objet_L_Comments"
        Me.S_Objet_L_Comments.Size = New System.Drawing.Size(81, 14)
        Me.S_Objet_L_Comments.TabIndex = 22
        Me.S_Objet_L_Comments.Text = "Comments: "
        '
        'S_Objet_L_repertoire
        '
        Me.S_Objet_L_repertoire.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.S_Objet_L_repertoire.Location = New System.Drawing.Point(127, 50)
        Me.S_Objet_L_repertoire.Name = "S_Objet_L_repertoire"
        Me.S_Objet_L_repertoire.Size = New System.Drawing.Size(273, 17)
        Me.S_Objet_L_repertoire.TabIndex = 21
        Me.S_Objet_L_repertoire.Text = "Répertoire"
        '
        'S_Objet_Chk_AffDetail
        '
        Me.S_Objet_Chk_AffDetail.Location = New System.Drawing.Point(246, 350)
        Me.S_Objet_Chk_AffDetail.Name = "S_Objet_Chk_AffDetail"
        Me.S_Objet_Chk_AffDetail.Size = New System.Drawing.Size(132, 22)
        Me.S_Objet_Chk_AffDetail.TabIndex = 20
        Me.S_Objet_Chk_AffDetail.Text = "Affichage projection XY"
        Me.S_Objet_Chk_AffDetail.UseVisualStyleBackColor = True
        '
        'Cmd_S_Objet_Change_Repertoire
        '
        Me.Cmd_S_Objet_Change_Repertoire.Location = New System.Drawing.Point(13, 44)
        Me.Cmd_S_Objet_Change_Repertoire.Name = "Cmd_S_Objet_Change_Repertoire"
        Me.Cmd_S_Objet_Change_Repertoire.Size = New System.Drawing.Size(80, 34)
        Me.Cmd_S_Objet_Change_Repertoire.TabIndex = 19
        Me.Cmd_S_Objet_Change_Repertoire.Text = "Change répertoire"
        Me.Cmd_S_Objet_Change_Repertoire.UseVisualStyleBackColor = True
        '
        'S_Objet_Altitude
        '
        Me.S_Objet_Altitude.Location = New System.Drawing.Point(130, 408)
        Me.S_Objet_Altitude.Name = "S_Objet_Altitude"
        Me.S_Objet_Altitude.Size = New System.Drawing.Size(44, 20)
        Me.S_Objet_Altitude.TabIndex = 17
        '
        'S_Objet_L_HautM
        '
        Me.S_Objet_L_HautM.AutoSize = True
        Me.S_Objet_L_HautM.Location = New System.Drawing.Point(14, 411)
        Me.S_Objet_L_HautM.Name = "S_Objet_L_HautM"
        Me.S_Objet_L_HautM.Size = New System.Drawing.Size(87, 13)
        Me.S_Objet_L_HautM.TabIndex = 16
        Me.S_Objet_L_HautM.Text = "Hauteur/mètres :"
        '
        'S_Objet_Rotation
        '
        Me.S_Objet_Rotation.Location = New System.Drawing.Point(130, 377)
        Me.S_Objet_Rotation.Name = "S_Objet_Rotation"
        Me.S_Objet_Rotation.Size = New System.Drawing.Size(44, 20)
        Me.S_Objet_Rotation.TabIndex = 15
        Me.S_Objet_Rotation.Text = "-90"
        '
        'S_Objet_L_Rotation
        '
        Me.S_Objet_L_Rotation.AutoSize = True
        Me.S_Objet_L_Rotation.Location = New System.Drawing.Point(14, 380)
        Me.S_Objet_L_Rotation.Name = "S_Objet_L_Rotation"
        Me.S_Objet_L_Rotation.Size = New System.Drawing.Size(53, 13)
        Me.S_Objet_L_Rotation.TabIndex = 14
        Me.S_Objet_L_Rotation.Text = "Rotation :"
        '
        'S_Objet_CoeffDim
        '
        Me.S_Objet_CoeffDim.Location = New System.Drawing.Point(131, 346)
        Me.S_Objet_CoeffDim.Name = "S_Objet_CoeffDim"
        Me.S_Objet_CoeffDim.Size = New System.Drawing.Size(44, 20)
        Me.S_Objet_CoeffDim.TabIndex = 13
        Me.S_Objet_CoeffDim.Text = "1,00"
        '
        'S_Objet_L_Rdim
        '
        Me.S_Objet_L_Rdim.BackColor = System.Drawing.SystemColors.ActiveBorder
        Me.S_Objet_L_Rdim.Location = New System.Drawing.Point(14, 345)
        Me.S_Objet_L_Rdim.Name = "S_Objet_L_Rdim"
        Me.S_Objet_L_Rdim.Size = New System.Drawing.Size(111, 21)
        Me.S_Objet_L_Rdim.TabIndex = 12
        Me.S_Objet_L_Rdim.Text = "Redimensionnement :"
        Me.S_Objet_L_Rdim.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'S_objet_DirFicObjet
        '
        Me.S_objet_DirFicObjet.BackColor = System.Drawing.Color.White
        Me.S_objet_DirFicObjet.Location = New System.Drawing.Point(9, 20)
        Me.S_objet_DirFicObjet.Name = "S_objet_DirFicObjet"
        Me.S_objet_DirFicObjet.Size = New System.Drawing.Size(488, 15)
        Me.S_objet_DirFicObjet.TabIndex = 1
        Me.S_objet_DirFicObjet.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'S_Piste
        '
        Me.S_Piste.Controls.Add(Me.S_Piste_Fram_Type_Surf)
        Me.S_Piste.Controls.Add(Me.S_Piste_L_DimTex)
        Me.S_Piste.Controls.Add(Me.S_Piste_L_Dim_Ref)
        Me.S_Piste.Controls.Add(Me.S_piste_Label_Dim_Ref)
        Me.S_Piste.Controls.Add(Me.S_Piste_Comments)
        Me.S_Piste.Controls.Add(Me.S_Piste_L_Comments)
        Me.S_Piste.Controls.Add(Me.Cmd_S_Piste_Cancel)
        Me.S_Piste.Controls.Add(Me.Cmd_S_Piste_OK)
        Me.S_Piste.Controls.Add(Me.S_Piste_L_SNumTex)
        Me.S_Piste.Controls.Add(Me.S_Piste_PicAffTex)
        Me.S_Piste.Controls.Add(Me.S_Piste_Dir)
        Me.S_Piste.Controls.Add(Me.S_Piste_L_Dir)
        Me.S_Piste.Controls.Add(Me.S_Piste_Largeur)
        Me.S_Piste.Controls.Add(Me.S_Piste_L_Largeur)
        Me.S_Piste.Controls.Add(Me.S_Piste_Longueur)
        Me.S_Piste.Controls.Add(Me.S_Piste_L_Longueur)
        Me.S_Piste.Controls.Add(Me.Cmd_S_Piste_Select)
        Me.S_Piste.Controls.Add(Me.S_Piste_L_Texture)
        Me.S_Piste.Location = New System.Drawing.Point(1080, 38)
        Me.S_Piste.Name = "S_Piste"
        Me.S_Piste.Size = New System.Drawing.Size(682, 607)
        Me.S_Piste.TabIndex = 9
        Me.S_Piste.TabStop = False
        Me.S_Piste.Text = "Piste"
        '
        'S_Piste_Fram_Type_Surf
        '
        Me.S_Piste_Fram_Type_Surf.Controls.Add(Me.S_Piste_Opt_Gazon)
        Me.S_Piste_Fram_Type_Surf.Controls.Add(Me.S_Piste_Opt_Asphalte)
        Me.S_Piste_Fram_Type_Surf.Controls.Add(Me.S_Piste_Opt_Prairie)
        Me.S_Piste_Fram_Type_Surf.Location = New System.Drawing.Point(539, 258)
        Me.S_Piste_Fram_Type_Surf.Name = "S_Piste_Fram_Type_Surf"
        Me.S_Piste_Fram_Type_Surf.Size = New System.Drawing.Size(130, 96)
        Me.S_Piste_Fram_Type_Surf.TabIndex = 17
        Me.S_Piste_Fram_Type_Surf.TabStop = False
        Me.S_Piste_Fram_Type_Surf.Text = "Type surface"
        '
        'S_Piste_Opt_Gazon
        '
        Me.S_Piste_Opt_Gazon.AutoSize = True
        Me.S_Piste_Opt_Gazon.Location = New System.Drawing.Point(12, 72)
        Me.S_Piste_Opt_Gazon.Name = "S_Piste_Opt_Gazon"
        Me.S_Piste_Opt_Gazon.Size = New System.Drawing.Size(56, 17)
        Me.S_Piste_Opt_Gazon.TabIndex = 2
        Me.S_Piste_Opt_Gazon.TabStop = True
        Me.S_Piste_Opt_Gazon.Text = "Gazon"
        Me.S_Piste_Opt_Gazon.UseVisualStyleBackColor = True
        '
        'S_Piste_Opt_Asphalte
        '
        Me.S_Piste_Opt_Asphalte.AutoSize = True
        Me.S_Piste_Opt_Asphalte.Location = New System.Drawing.Point(12, 47)
        Me.S_Piste_Opt_Asphalte.Name = "S_Piste_Opt_Asphalte"
        Me.S_Piste_Opt_Asphalte.Size = New System.Drawing.Size(66, 17)
        Me.S_Piste_Opt_Asphalte.TabIndex = 1
        Me.S_Piste_Opt_Asphalte.TabStop = True
        Me.S_Piste_Opt_Asphalte.Text = "Asphalte"
        Me.S_Piste_Opt_Asphalte.UseVisualStyleBackColor = True
        '
        'S_Piste_Opt_Prairie
        '
        Me.S_Piste_Opt_Prairie.AutoSize = True
        Me.S_Piste_Opt_Prairie.Location = New System.Drawing.Point(12, 21)
        Me.S_Piste_Opt_Prairie.Name = "S_Piste_Opt_Prairie"
        Me.S_Piste_Opt_Prairie.Size = New System.Drawing.Size(54, 17)
        Me.S_Piste_Opt_Prairie.TabIndex = 0
        Me.S_Piste_Opt_Prairie.TabStop = True
        Me.S_Piste_Opt_Prairie.Text = "Prairie"
        Me.S_Piste_Opt_Prairie.UseVisualStyleBackColor = True
        '
        'S_Piste_L_DimTex
        '
        Me.S_Piste_L_DimTex.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.S_Piste_L_DimTex.Location = New System.Drawing.Point(544, 55)
        Me.S_Piste_L_DimTex.Name = "S_Piste_L_DimTex"
        Me.S_Piste_L_DimTex.Size = New System.Drawing.Size(126, 15)
        Me.S_Piste_L_DimTex.TabIndex = 16
        Me.S_Piste_L_DimTex.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'S_Piste_L_Dim_Ref
        '
        Me.S_Piste_L_Dim_Ref.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.S_Piste_L_Dim_Ref.Location = New System.Drawing.Point(562, 99)
        Me.S_Piste_L_Dim_Ref.Name = "S_Piste_L_Dim_Ref"
        Me.S_Piste_L_Dim_Ref.Size = New System.Drawing.Size(84, 17)
        Me.S_Piste_L_Dim_Ref.TabIndex = 15
        Me.S_Piste_L_Dim_Ref.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'S_piste_Label_Dim_Ref
        '
        Me.S_piste_Label_Dim_Ref.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.S_piste_Label_Dim_Ref.Location = New System.Drawing.Point(542, 83)
        Me.S_piste_Label_Dim_Ref.Name = "S_piste_Label_Dim_Ref"
        Me.S_piste_Label_Dim_Ref.Size = New System.Drawing.Size(128, 15)
        Me.S_piste_Label_Dim_Ref.TabIndex = 14
        Me.S_piste_Label_Dim_Ref.Text = "Dimensions réference"
        Me.S_piste_Label_Dim_Ref.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'S_Piste_Comments
        '
        Me.S_Piste_Comments.Location = New System.Drawing.Point(96, 574)
        Me.S_Piste_Comments.Name = "S_Piste_Comments"
        Me.S_Piste_Comments.Size = New System.Drawing.Size(577, 20)
        Me.S_Piste_Comments.TabIndex = 13
        '
        'S_Piste_L_Comments
        '
        Me.S_Piste_L_Comments.Location = New System.Drawing.Point(6, 578)
        Me.S_Piste_L_Comments.Name = "S_Piste_L_Comments"
        Me.S_Piste_L_Comments.Size = New System.Drawing.Size(84, 18)
        Me.S_Piste_L_Comments.TabIndex = 12
        Me.S_Piste_L_Comments.Text = "Comments:"
        '
        'Cmd_S_Piste_Cancel
        '
        Me.Cmd_S_Piste_Cancel.Location = New System.Drawing.Point(579, 411)
        Me.Cmd_S_Piste_Cancel.Name = "Cmd_S_Piste_Cancel"
        Me.Cmd_S_Piste_Cancel.Size = New System.Drawing.Size(67, 25)
        Me.Cmd_S_Piste_Cancel.TabIndex = 11
        Me.Cmd_S_Piste_Cancel.Text = "Cancel"
        Me.Cmd_S_Piste_Cancel.UseVisualStyleBackColor = True
        '
        'Cmd_S_Piste_OK
        '
        Me.Cmd_S_Piste_OK.Location = New System.Drawing.Point(579, 368)
        Me.Cmd_S_Piste_OK.Name = "Cmd_S_Piste_OK"
        Me.Cmd_S_Piste_OK.Size = New System.Drawing.Size(67, 25)
        Me.Cmd_S_Piste_OK.TabIndex = 10
        Me.Cmd_S_Piste_OK.Text = "OK"
        Me.Cmd_S_Piste_OK.UseVisualStyleBackColor = True
        '
        'S_Piste_L_SNumTex
        '
        Me.S_Piste_L_SNumTex.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.S_Piste_L_SNumTex.Location = New System.Drawing.Point(535, 20)
        Me.S_Piste_L_SNumTex.Name = "S_Piste_L_SNumTex"
        Me.S_Piste_L_SNumTex.Size = New System.Drawing.Size(32, 14)
        Me.S_Piste_L_SNumTex.TabIndex = 9
        Me.S_Piste_L_SNumTex.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'S_Piste_PicAffTex
        '
        Me.S_Piste_PicAffTex.Location = New System.Drawing.Point(15, 41)
        Me.S_Piste_PicAffTex.Name = "S_Piste_PicAffTex"
        Me.S_Piste_PicAffTex.Size = New System.Drawing.Size(512, 512)
        Me.S_Piste_PicAffTex.TabIndex = 2
        Me.S_Piste_PicAffTex.TabStop = False
        '
        'S_Piste_Dir
        '
        Me.S_Piste_Dir.Location = New System.Drawing.Point(607, 212)
        Me.S_Piste_Dir.Name = "S_Piste_Dir"
        Me.S_Piste_Dir.Size = New System.Drawing.Size(62, 20)
        Me.S_Piste_Dir.TabIndex = 8
        '
        'S_Piste_L_Dir
        '
        Me.S_Piste_L_Dir.Location = New System.Drawing.Point(535, 214)
        Me.S_Piste_L_Dir.Name = "S_Piste_L_Dir"
        Me.S_Piste_L_Dir.Size = New System.Drawing.Size(59, 17)
        Me.S_Piste_L_Dir.TabIndex = 7
        Me.S_Piste_L_Dir.Text = "Direction :"
        '
        'S_Piste_Largeur
        '
        Me.S_Piste_Largeur.Location = New System.Drawing.Point(607, 177)
        Me.S_Piste_Largeur.Name = "S_Piste_Largeur"
        Me.S_Piste_Largeur.Size = New System.Drawing.Size(62, 20)
        Me.S_Piste_Largeur.TabIndex = 6
        '
        'S_Piste_L_Largeur
        '
        Me.S_Piste_L_Largeur.Location = New System.Drawing.Point(535, 179)
        Me.S_Piste_L_Largeur.Name = "S_Piste_L_Largeur"
        Me.S_Piste_L_Largeur.Size = New System.Drawing.Size(59, 17)
        Me.S_Piste_L_Largeur.TabIndex = 5
        Me.S_Piste_L_Largeur.Text = "Largeur :"
        '
        'S_Piste_Longueur
        '
        Me.S_Piste_Longueur.Location = New System.Drawing.Point(607, 142)
        Me.S_Piste_Longueur.Name = "S_Piste_Longueur"
        Me.S_Piste_Longueur.Size = New System.Drawing.Size(62, 20)
        Me.S_Piste_Longueur.TabIndex = 4
        '
        'S_Piste_L_Longueur
        '
        Me.S_Piste_L_Longueur.Location = New System.Drawing.Point(535, 144)
        Me.S_Piste_L_Longueur.Name = "S_Piste_L_Longueur"
        Me.S_Piste_L_Longueur.Size = New System.Drawing.Size(59, 17)
        Me.S_Piste_L_Longueur.TabIndex = 3
        Me.S_Piste_L_Longueur.Text = "Longueur :"
        '
        'Cmd_S_Piste_Select
        '
        Me.Cmd_S_Piste_Select.Location = New System.Drawing.Point(602, 11)
        Me.Cmd_S_Piste_Select.Name = "Cmd_S_Piste_Select"
        Me.Cmd_S_Piste_Select.Size = New System.Drawing.Size(71, 30)
        Me.Cmd_S_Piste_Select.TabIndex = 1
        Me.Cmd_S_Piste_Select.Text = "Select"
        Me.Cmd_S_Piste_Select.UseVisualStyleBackColor = True
        '
        'S_Piste_L_Texture
        '
        Me.S_Piste_L_Texture.BackColor = System.Drawing.Color.White
        Me.S_Piste_L_Texture.Location = New System.Drawing.Point(12, 20)
        Me.S_Piste_L_Texture.Name = "S_Piste_L_Texture"
        Me.S_Piste_L_Texture.Size = New System.Drawing.Size(506, 14)
        Me.S_Piste_L_Texture.TabIndex = 0
        Me.S_Piste_L_Texture.Text = "Label16"
        '
        'S_Park
        '
        Me.S_Park.Controls.Add(Me.S_Park_L_Resol_Theor)
        Me.S_Park.Controls.Add(Me.S_Park_L_Resolution_Theor)
        Me.S_Park.Controls.Add(Me.S_Park_Rotation)
        Me.S_Park.Controls.Add(Me.S_Park_L_Rotation)
        Me.S_Park.Controls.Add(Me.S_Park_L_Sizes)
        Me.S_Park.Controls.Add(Me.S_Park_Comments)
        Me.S_Park.Controls.Add(Me.S_Park_L_Comments)
        Me.S_Park.Controls.Add(Me.Cmd_S_Park_Ok)
        Me.S_Park.Controls.Add(Me.Cmd_S_Park_Cancel)
        Me.S_Park.Controls.Add(Me.S_Park_Resolution)
        Me.S_Park.Controls.Add(Me.S_Park_L_Resolution)
        Me.S_Park.Controls.Add(Me.S_Park_Pic)
        Me.S_Park.Controls.Add(Me.Cmd_S_Park_Texture)
        Me.S_Park.Controls.Add(Me.S_Park_L_Texture)
        Me.S_Park.Controls.Add(Me.S_Park_Label_Texture)
        Me.S_Park.Location = New System.Drawing.Point(803, 278)
        Me.S_Park.Name = "S_Park"
        Me.S_Park.Size = New System.Drawing.Size(562, 416)
        Me.S_Park.TabIndex = 9
        Me.S_Park.TabStop = False
        Me.S_Park.Text = "Parking-Taxiways"
        '
        'S_Park_L_Resol_Theor
        '
        Me.S_Park_L_Resol_Theor.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.S_Park_L_Resol_Theor.Location = New System.Drawing.Point(127, 104)
        Me.S_Park_L_Resol_Theor.Name = "S_Park_L_Resol_Theor"
        Me.S_Park_L_Resol_Theor.Size = New System.Drawing.Size(46, 18)
        Me.S_Park_L_Resol_Theor.TabIndex = 14
        '
        'S_Park_L_Resolution_Theor
        '
        Me.S_Park_L_Resolution_Theor.AutoSize = True
        Me.S_Park_L_Resolution_Theor.Location = New System.Drawing.Point(14, 104)
        Me.S_Park_L_Resolution_Theor.Name = "S_Park_L_Resolution_Theor"
        Me.S_Park_L_Resolution_Theor.Size = New System.Drawing.Size(107, 13)
        Me.S_Park_L_Resolution_Theor.TabIndex = 13
        Me.S_Park_L_Resolution_Theor.Text = "Résolution théorique:"
        '
        'S_Park_Rotation
        '
        Me.S_Park_Rotation.Location = New System.Drawing.Point(126, 141)
        Me.S_Park_Rotation.Name = "S_Park_Rotation"
        Me.S_Park_Rotation.Size = New System.Drawing.Size(48, 20)
        Me.S_Park_Rotation.TabIndex = 12
        '
        'S_Park_L_Rotation
        '
        Me.S_Park_L_Rotation.Location = New System.Drawing.Point(14, 144)
        Me.S_Park_L_Rotation.Name = "S_Park_L_Rotation"
        Me.S_Park_L_Rotation.Size = New System.Drawing.Size(83, 17)
        Me.S_Park_L_Rotation.TabIndex = 11
        Me.S_Park_L_Rotation.Text = "Rotation :"
        '
        'S_Park_L_Sizes
        '
        Me.S_Park_L_Sizes.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.S_Park_L_Sizes.Location = New System.Drawing.Point(101, 184)
        Me.S_Park_L_Sizes.Name = "S_Park_L_Sizes"
        Me.S_Park_L_Sizes.Size = New System.Drawing.Size(97, 16)
        Me.S_Park_L_Sizes.TabIndex = 10
        Me.S_Park_L_Sizes.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'S_Park_Comments
        '
        Me.S_Park_Comments.Location = New System.Drawing.Point(17, 338)
        Me.S_Park_Comments.Name = "S_Park_Comments"
        Me.S_Park_Comments.Size = New System.Drawing.Size(536, 20)
        Me.S_Park_Comments.TabIndex = 9
        '
        'S_Park_L_Comments
        '
        Me.S_Park_L_Comments.Location = New System.Drawing.Point(19, 313)
        Me.S_Park_L_Comments.Name = "S_Park_L_Comments"
        Me.S_Park_L_Comments.Size = New System.Drawing.Size(102, 13)
        Me.S_Park_L_Comments.TabIndex = 8
        Me.S_Park_L_Comments.Text = "Comments"
        '
        'Cmd_S_Park_Ok
        '
        Me.Cmd_S_Park_Ok.Location = New System.Drawing.Point(314, 372)
        Me.Cmd_S_Park_Ok.Name = "Cmd_S_Park_Ok"
        Me.Cmd_S_Park_Ok.Size = New System.Drawing.Size(68, 25)
        Me.Cmd_S_Park_Ok.TabIndex = 7
        Me.Cmd_S_Park_Ok.Text = "Ok"
        Me.Cmd_S_Park_Ok.UseVisualStyleBackColor = True
        '
        'Cmd_S_Park_Cancel
        '
        Me.Cmd_S_Park_Cancel.Location = New System.Drawing.Point(173, 372)
        Me.Cmd_S_Park_Cancel.Name = "Cmd_S_Park_Cancel"
        Me.Cmd_S_Park_Cancel.Size = New System.Drawing.Size(68, 25)
        Me.Cmd_S_Park_Cancel.TabIndex = 6
        Me.Cmd_S_Park_Cancel.Text = "Cancel"
        Me.Cmd_S_Park_Cancel.UseVisualStyleBackColor = True
        '
        'S_Park_Resolution
        '
        Me.S_Park_Resolution.Location = New System.Drawing.Point(126, 78)
        Me.S_Park_Resolution.Name = "S_Park_Resolution"
        Me.S_Park_Resolution.Size = New System.Drawing.Size(48, 20)
        Me.S_Park_Resolution.TabIndex = 5
        '
        'S_Park_L_Resolution
        '
        Me.S_Park_L_Resolution.Location = New System.Drawing.Point(15, 81)
        Me.S_Park_L_Resolution.Name = "S_Park_L_Resolution"
        Me.S_Park_L_Resolution.Size = New System.Drawing.Size(105, 16)
        Me.S_Park_L_Resolution.TabIndex = 4
        Me.S_Park_L_Resolution.Text = "Resolution m/pixel : "
        '
        'S_Park_Pic
        '
        Me.S_Park_Pic.Location = New System.Drawing.Point(202, 70)
        Me.S_Park_Pic.Name = "S_Park_Pic"
        Me.S_Park_Pic.Size = New System.Drawing.Size(256, 256)
        Me.S_Park_Pic.TabIndex = 3
        Me.S_Park_Pic.TabStop = False
        '
        'Cmd_S_Park_Texture
        '
        Me.Cmd_S_Park_Texture.Location = New System.Drawing.Point(481, 34)
        Me.Cmd_S_Park_Texture.Name = "Cmd_S_Park_Texture"
        Me.Cmd_S_Park_Texture.Size = New System.Drawing.Size(72, 32)
        Me.Cmd_S_Park_Texture.TabIndex = 2
        Me.Cmd_S_Park_Texture.Text = "Selection"
        Me.Cmd_S_Park_Texture.UseVisualStyleBackColor = True
        '
        'S_Park_L_Texture
        '
        Me.S_Park_L_Texture.BackColor = System.Drawing.Color.White
        Me.S_Park_L_Texture.Location = New System.Drawing.Point(12, 39)
        Me.S_Park_L_Texture.Name = "S_Park_L_Texture"
        Me.S_Park_L_Texture.Size = New System.Drawing.Size(464, 19)
        Me.S_Park_L_Texture.TabIndex = 1
        Me.S_Park_L_Texture.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'S_Park_Label_Texture
        '
        Me.S_Park_Label_Texture.AutoSize = True
        Me.S_Park_Label_Texture.Location = New System.Drawing.Point(9, 20)
        Me.S_Park_Label_Texture.Name = "S_Park_Label_Texture"
        Me.S_Park_Label_Texture.Size = New System.Drawing.Size(43, 13)
        Me.S_Park_Label_Texture.TabIndex = 0
        Me.S_Park_Label_Texture.Text = "Texture"
        '
        'S_Ligne
        '
        Me.S_Ligne.Controls.Add(Me.S_Ligne_Opt_8)
        Me.S_Ligne.Controls.Add(Me.S_Ligne_Opt_7)
        Me.S_Ligne.Controls.Add(Me.S_Ligne_Opt_6)
        Me.S_Ligne.Controls.Add(Me.S_Ligne_Opt_5)
        Me.S_Ligne.Controls.Add(Me.PictureBox10)
        Me.S_Ligne.Controls.Add(Me.PictureBox9)
        Me.S_Ligne.Controls.Add(Me.PictureBox8)
        Me.S_Ligne.Controls.Add(Me.PictureBox7)
        Me.S_Ligne.Controls.Add(Me.S_Ligne_Chk_Ferme)
        Me.S_Ligne.Controls.Add(Me.S_Ligne_Opt_Plain_DY)
        Me.S_Ligne.Controls.Add(Me.S_Ligne_Opt_Plain_Y)
        Me.S_Ligne.Controls.Add(Me.S_Ligne_Opt_Plain_W)
        Me.S_Ligne.Controls.Add(Me.S_Ligne_Opt_Dot_Y)
        Me.S_Ligne.Controls.Add(Me.S_Ligne_Opt_Dot_W)
        Me.S_Ligne.Controls.Add(Me.PictureBox6)
        Me.S_Ligne.Controls.Add(Me.PictureBox5)
        Me.S_Ligne.Controls.Add(Me.PictureBox4)
        Me.S_Ligne.Controls.Add(Me.PictureBox3)
        Me.S_Ligne.Controls.Add(Me.PictureBox2)
        Me.S_Ligne.Controls.Add(Me.S_Ligne_Comments)
        Me.S_Ligne.Controls.Add(Me.S_Ligne_L_Comments)
        Me.S_Ligne.Controls.Add(Me.Cmd_S_ligne_Cancel)
        Me.S_Ligne.Controls.Add(Me.Cmd_S_Ligne_OK)
        Me.S_Ligne.Location = New System.Drawing.Point(953, 172)
        Me.S_Ligne.Name = "S_Ligne"
        Me.S_Ligne.Size = New System.Drawing.Size(464, 436)
        Me.S_Ligne.TabIndex = 0
        Me.S_Ligne.TabStop = False
        Me.S_Ligne.Text = "Ligne"
        '
        'S_Ligne_Opt_8
        '
        Me.S_Ligne_Opt_8.AutoSize = True
        Me.S_Ligne_Opt_8.Location = New System.Drawing.Point(402, 292)
        Me.S_Ligne_Opt_8.Name = "S_Ligne_Opt_8"
        Me.S_Ligne_Opt_8.Size = New System.Drawing.Size(14, 13)
        Me.S_Ligne_Opt_8.TabIndex = 22
        Me.S_Ligne_Opt_8.TabStop = True
        Me.S_Ligne_Opt_8.UseVisualStyleBackColor = True
        '
        'S_Ligne_Opt_7
        '
        Me.S_Ligne_Opt_7.AutoSize = True
        Me.S_Ligne_Opt_7.Location = New System.Drawing.Point(356, 292)
        Me.S_Ligne_Opt_7.Name = "S_Ligne_Opt_7"
        Me.S_Ligne_Opt_7.Size = New System.Drawing.Size(14, 13)
        Me.S_Ligne_Opt_7.TabIndex = 21
        Me.S_Ligne_Opt_7.TabStop = True
        Me.S_Ligne_Opt_7.UseVisualStyleBackColor = True
        '
        'S_Ligne_Opt_6
        '
        Me.S_Ligne_Opt_6.AutoSize = True
        Me.S_Ligne_Opt_6.Location = New System.Drawing.Point(303, 292)
        Me.S_Ligne_Opt_6.Name = "S_Ligne_Opt_6"
        Me.S_Ligne_Opt_6.Size = New System.Drawing.Size(14, 13)
        Me.S_Ligne_Opt_6.TabIndex = 20
        Me.S_Ligne_Opt_6.TabStop = True
        Me.S_Ligne_Opt_6.UseVisualStyleBackColor = True
        '
        'S_Ligne_Opt_5
        '
        Me.S_Ligne_Opt_5.AutoSize = True
        Me.S_Ligne_Opt_5.Location = New System.Drawing.Point(246, 292)
        Me.S_Ligne_Opt_5.Name = "S_Ligne_Opt_5"
        Me.S_Ligne_Opt_5.Size = New System.Drawing.Size(14, 13)
        Me.S_Ligne_Opt_5.TabIndex = 19
        Me.S_Ligne_Opt_5.TabStop = True
        Me.S_Ligne_Opt_5.UseVisualStyleBackColor = True
        '
        'PictureBox10
        '
        Me.PictureBox10.Image = CType(resources.GetObject("PictureBox10.Image"), System.Drawing.Image)
        Me.PictureBox10.Location = New System.Drawing.Point(394, 17)
        Me.PictureBox10.Name = "PictureBox10"
        Me.PictureBox10.Size = New System.Drawing.Size(32, 256)
        Me.PictureBox10.TabIndex = 18
        Me.PictureBox10.TabStop = False
        '
        'PictureBox9
        '
        Me.PictureBox9.Image = CType(resources.GetObject("PictureBox9.Image"), System.Drawing.Image)
        Me.PictureBox9.Location = New System.Drawing.Point(347, 17)
        Me.PictureBox9.Name = "PictureBox9"
        Me.PictureBox9.Size = New System.Drawing.Size(32, 256)
        Me.PictureBox9.TabIndex = 17
        Me.PictureBox9.TabStop = False
        '
        'PictureBox8
        '
        Me.PictureBox8.Image = CType(resources.GetObject("PictureBox8.Image"), System.Drawing.Image)
        Me.PictureBox8.Location = New System.Drawing.Point(295, 17)
        Me.PictureBox8.Name = "PictureBox8"
        Me.PictureBox8.Size = New System.Drawing.Size(31, 256)
        Me.PictureBox8.TabIndex = 16
        Me.PictureBox8.TabStop = False
        '
        'PictureBox7
        '
        Me.PictureBox7.Image = CType(resources.GetObject("PictureBox7.Image"), System.Drawing.Image)
        Me.PictureBox7.Location = New System.Drawing.Point(238, 17)
        Me.PictureBox7.Name = "PictureBox7"
        Me.PictureBox7.Size = New System.Drawing.Size(32, 256)
        Me.PictureBox7.TabIndex = 15
        Me.PictureBox7.TabStop = False
        '
        'S_Ligne_Chk_Ferme
        '
        Me.S_Ligne_Chk_Ferme.AutoSize = True
        Me.S_Ligne_Chk_Ferme.Location = New System.Drawing.Point(12, 313)
        Me.S_Ligne_Chk_Ferme.Name = "S_Ligne_Chk_Ferme"
        Me.S_Ligne_Chk_Ferme.Size = New System.Drawing.Size(87, 17)
        Me.S_Ligne_Chk_Ferme.TabIndex = 14
        Me.S_Ligne_Chk_Ferme.Text = "Ligne fermée"
        Me.S_Ligne_Chk_Ferme.UseVisualStyleBackColor = True
        '
        'S_Ligne_Opt_Plain_DY
        '
        Me.S_Ligne_Opt_Plain_DY.AutoSize = True
        Me.S_Ligne_Opt_Plain_DY.Location = New System.Drawing.Point(191, 101)
        Me.S_Ligne_Opt_Plain_DY.Name = "S_Ligne_Opt_Plain_DY"
        Me.S_Ligne_Opt_Plain_DY.Size = New System.Drawing.Size(14, 13)
        Me.S_Ligne_Opt_Plain_DY.TabIndex = 13
        Me.S_Ligne_Opt_Plain_DY.UseVisualStyleBackColor = True
        '
        'S_Ligne_Opt_Plain_Y
        '
        Me.S_Ligne_Opt_Plain_Y.AutoSize = True
        Me.S_Ligne_Opt_Plain_Y.Location = New System.Drawing.Point(137, 101)
        Me.S_Ligne_Opt_Plain_Y.Name = "S_Ligne_Opt_Plain_Y"
        Me.S_Ligne_Opt_Plain_Y.Size = New System.Drawing.Size(14, 13)
        Me.S_Ligne_Opt_Plain_Y.TabIndex = 12
        Me.S_Ligne_Opt_Plain_Y.UseVisualStyleBackColor = True
        '
        'S_Ligne_Opt_Plain_W
        '
        Me.S_Ligne_Opt_Plain_W.AutoSize = True
        Me.S_Ligne_Opt_Plain_W.Location = New System.Drawing.Point(93, 101)
        Me.S_Ligne_Opt_Plain_W.Name = "S_Ligne_Opt_Plain_W"
        Me.S_Ligne_Opt_Plain_W.Size = New System.Drawing.Size(14, 13)
        Me.S_Ligne_Opt_Plain_W.TabIndex = 11
        Me.S_Ligne_Opt_Plain_W.UseVisualStyleBackColor = True
        '
        'S_Ligne_Opt_Dot_Y
        '
        Me.S_Ligne_Opt_Dot_Y.AutoSize = True
        Me.S_Ligne_Opt_Dot_Y.Checked = True
        Me.S_Ligne_Opt_Dot_Y.Location = New System.Drawing.Point(49, 101)
        Me.S_Ligne_Opt_Dot_Y.Name = "S_Ligne_Opt_Dot_Y"
        Me.S_Ligne_Opt_Dot_Y.Size = New System.Drawing.Size(14, 13)
        Me.S_Ligne_Opt_Dot_Y.TabIndex = 10
        Me.S_Ligne_Opt_Dot_Y.TabStop = True
        Me.S_Ligne_Opt_Dot_Y.UseVisualStyleBackColor = True
        '
        'S_Ligne_Opt_Dot_W
        '
        Me.S_Ligne_Opt_Dot_W.AutoSize = True
        Me.S_Ligne_Opt_Dot_W.Location = New System.Drawing.Point(7, 101)
        Me.S_Ligne_Opt_Dot_W.Name = "S_Ligne_Opt_Dot_W"
        Me.S_Ligne_Opt_Dot_W.Size = New System.Drawing.Size(14, 13)
        Me.S_Ligne_Opt_Dot_W.TabIndex = 9
        Me.S_Ligne_Opt_Dot_W.UseVisualStyleBackColor = True
        '
        'PictureBox6
        '
        Me.PictureBox6.Image = CType(resources.GetObject("PictureBox6.Image"), System.Drawing.Image)
        Me.PictureBox6.Location = New System.Drawing.Point(182, 17)
        Me.PictureBox6.Name = "PictureBox6"
        Me.PictureBox6.Size = New System.Drawing.Size(32, 64)
        Me.PictureBox6.TabIndex = 8
        Me.PictureBox6.TabStop = False
        '
        'PictureBox5
        '
        Me.PictureBox5.BackgroundImage = CType(resources.GetObject("PictureBox5.BackgroundImage"), System.Drawing.Image)
        Me.PictureBox5.Image = CType(resources.GetObject("PictureBox5.Image"), System.Drawing.Image)
        Me.PictureBox5.Location = New System.Drawing.Point(135, 17)
        Me.PictureBox5.Name = "PictureBox5"
        Me.PictureBox5.Size = New System.Drawing.Size(16, 64)
        Me.PictureBox5.TabIndex = 7
        Me.PictureBox5.TabStop = False
        '
        'PictureBox4
        '
        Me.PictureBox4.BackgroundImage = CType(resources.GetObject("PictureBox4.BackgroundImage"), System.Drawing.Image)
        Me.PictureBox4.Image = CType(resources.GetObject("PictureBox4.Image"), System.Drawing.Image)
        Me.PictureBox4.Location = New System.Drawing.Point(91, 17)
        Me.PictureBox4.Name = "PictureBox4"
        Me.PictureBox4.Size = New System.Drawing.Size(16, 64)
        Me.PictureBox4.TabIndex = 6
        Me.PictureBox4.TabStop = False
        '
        'PictureBox3
        '
        Me.PictureBox3.BackgroundImage = CType(resources.GetObject("PictureBox3.BackgroundImage"), System.Drawing.Image)
        Me.PictureBox3.Image = CType(resources.GetObject("PictureBox3.Image"), System.Drawing.Image)
        Me.PictureBox3.Location = New System.Drawing.Point(47, 17)
        Me.PictureBox3.Name = "PictureBox3"
        Me.PictureBox3.Size = New System.Drawing.Size(16, 64)
        Me.PictureBox3.TabIndex = 5
        Me.PictureBox3.TabStop = False
        '
        'PictureBox2
        '
        Me.PictureBox2.BackgroundImage = CType(resources.GetObject("PictureBox2.BackgroundImage"), System.Drawing.Image)
        Me.PictureBox2.Location = New System.Drawing.Point(6, 17)
        Me.PictureBox2.Name = "PictureBox2"
        Me.PictureBox2.Size = New System.Drawing.Size(16, 64)
        Me.PictureBox2.TabIndex = 4
        Me.PictureBox2.TabStop = False
        '
        'S_Ligne_Comments
        '
        Me.S_Ligne_Comments.Location = New System.Drawing.Point(8, 374)
        Me.S_Ligne_Comments.Name = "S_Ligne_Comments"
        Me.S_Ligne_Comments.Size = New System.Drawing.Size(439, 20)
        Me.S_Ligne_Comments.TabIndex = 3
        '
        'S_Ligne_L_Comments
        '
        Me.S_Ligne_L_Comments.Location = New System.Drawing.Point(9, 344)
        Me.S_Ligne_L_Comments.Name = "S_Ligne_L_Comments"
        Me.S_Ligne_L_Comments.Size = New System.Drawing.Size(90, 16)
        Me.S_Ligne_L_Comments.TabIndex = 2
        Me.S_Ligne_L_Comments.Text = "Comments:"
        '
        'Cmd_S_ligne_Cancel
        '
        Me.Cmd_S_ligne_Cancel.Location = New System.Drawing.Point(228, 404)
        Me.Cmd_S_ligne_Cancel.Name = "Cmd_S_ligne_Cancel"
        Me.Cmd_S_ligne_Cancel.Size = New System.Drawing.Size(89, 24)
        Me.Cmd_S_ligne_Cancel.TabIndex = 1
        Me.Cmd_S_ligne_Cancel.Text = "Cancel"
        Me.Cmd_S_ligne_Cancel.UseVisualStyleBackColor = True
        '
        'Cmd_S_Ligne_OK
        '
        Me.Cmd_S_Ligne_OK.Location = New System.Drawing.Point(91, 404)
        Me.Cmd_S_Ligne_OK.Name = "Cmd_S_Ligne_OK"
        Me.Cmd_S_Ligne_OK.Size = New System.Drawing.Size(89, 24)
        Me.Cmd_S_Ligne_OK.TabIndex = 0
        Me.Cmd_S_Ligne_OK.Text = "Ok"
        Me.Cmd_S_Ligne_OK.UseVisualStyleBackColor = True
        '
        'S_TextureSol
        '
        Me.S_TextureSol.Controls.Add(Me.S_Texture_LCoeffMax)
        Me.S_TextureSol.Controls.Add(Me.S_TextureSol_Coeff)
        Me.S_TextureSol.Controls.Add(Me.S_TextureSol_L_Coeff)
        Me.S_TextureSol.Controls.Add(Me.S_TextureSol_L_DimMaxPossible)
        Me.S_TextureSol.Controls.Add(Me.S_TextureSol_PicAffTex)
        Me.S_TextureSol.Controls.Add(Me.S_TextureSol_Comments)
        Me.S_TextureSol.Controls.Add(Me.S_TextureSol_L_Comments)
        Me.S_TextureSol.Controls.Add(Me.Cmd_S_TextureSol_Cancel)
        Me.S_TextureSol.Controls.Add(Me.Cmd_S_TextureSol_Ok)
        Me.S_TextureSol.Controls.Add(Me.S_TextureSol_DimTexture)
        Me.S_TextureSol.Controls.Add(Me.S_TextureSol_L_DimTex)
        Me.S_TextureSol.Controls.Add(Me.S_TextureSol_L_DimImage)
        Me.S_TextureSol.Controls.Add(Me.S_TextureSol_L_Background)
        Me.S_TextureSol.Controls.Add(Me.S_TextureSol_Fram_Transp)
        Me.S_TextureSol.Location = New System.Drawing.Point(854, 232)
        Me.S_TextureSol.Name = "S_TextureSol"
        Me.S_TextureSol.Size = New System.Drawing.Size(442, 481)
        Me.S_TextureSol.TabIndex = 9
        Me.S_TextureSol.TabStop = False
        Me.S_TextureSol.Text = "Texture Sol"
        '
        'S_Texture_LCoeffMax
        '
        Me.S_Texture_LCoeffMax.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.S_Texture_LCoeffMax.Location = New System.Drawing.Point(156, 361)
        Me.S_Texture_LCoeffMax.Name = "S_Texture_LCoeffMax"
        Me.S_Texture_LCoeffMax.Size = New System.Drawing.Size(135, 16)
        Me.S_Texture_LCoeffMax.TabIndex = 13
        '
        'S_TextureSol_Coeff
        '
        Me.S_TextureSol_Coeff.Location = New System.Drawing.Point(65, 293)
        Me.S_TextureSol_Coeff.Name = "S_TextureSol_Coeff"
        Me.S_TextureSol_Coeff.Size = New System.Drawing.Size(74, 20)
        Me.S_TextureSol_Coeff.TabIndex = 12
        '
        'S_TextureSol_L_Coeff
        '
        Me.S_TextureSol_L_Coeff.Location = New System.Drawing.Point(20, 296)
        Me.S_TextureSol_L_Coeff.Name = "S_TextureSol_L_Coeff"
        Me.S_TextureSol_L_Coeff.Size = New System.Drawing.Size(39, 16)
        Me.S_TextureSol_L_Coeff.TabIndex = 11
        Me.S_TextureSol_L_Coeff.Text = "Coeff:"
        '
        'S_TextureSol_L_DimMaxPossible
        '
        Me.S_TextureSol_L_DimMaxPossible.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.S_TextureSol_L_DimMaxPossible.Location = New System.Drawing.Point(156, 345)
        Me.S_TextureSol_L_DimMaxPossible.Name = "S_TextureSol_L_DimMaxPossible"
        Me.S_TextureSol_L_DimMaxPossible.Size = New System.Drawing.Size(135, 16)
        Me.S_TextureSol_L_DimMaxPossible.TabIndex = 10
        '
        'S_TextureSol_PicAffTex
        '
        Me.S_TextureSol_PicAffTex.Location = New System.Drawing.Point(155, 74)
        Me.S_TextureSol_PicAffTex.Name = "S_TextureSol_PicAffTex"
        Me.S_TextureSol_PicAffTex.Size = New System.Drawing.Size(256, 256)
        Me.S_TextureSol_PicAffTex.TabIndex = 9
        Me.S_TextureSol_PicAffTex.TabStop = False
        '
        'S_TextureSol_Comments
        '
        Me.S_TextureSol_Comments.Location = New System.Drawing.Point(18, 393)
        Me.S_TextureSol_Comments.Name = "S_TextureSol_Comments"
        Me.S_TextureSol_Comments.Size = New System.Drawing.Size(380, 20)
        Me.S_TextureSol_Comments.TabIndex = 8
        '
        'S_TextureSol_L_Comments
        '
        Me.S_TextureSol_L_Comments.Location = New System.Drawing.Point(15, 374)
        Me.S_TextureSol_L_Comments.Name = "S_TextureSol_L_Comments"
        Me.S_TextureSol_L_Comments.Size = New System.Drawing.Size(92, 17)
        Me.S_TextureSol_L_Comments.TabIndex = 7
        Me.S_TextureSol_L_Comments.Text = "Comments :"
        '
        'Cmd_S_TextureSol_Cancel
        '
        Me.Cmd_S_TextureSol_Cancel.Location = New System.Drawing.Point(235, 430)
        Me.Cmd_S_TextureSol_Cancel.Name = "Cmd_S_TextureSol_Cancel"
        Me.Cmd_S_TextureSol_Cancel.Size = New System.Drawing.Size(80, 25)
        Me.Cmd_S_TextureSol_Cancel.TabIndex = 6
        Me.Cmd_S_TextureSol_Cancel.Text = "Cancel"
        Me.Cmd_S_TextureSol_Cancel.UseVisualStyleBackColor = True
        '
        'Cmd_S_TextureSol_Ok
        '
        Me.Cmd_S_TextureSol_Ok.Location = New System.Drawing.Point(59, 430)
        Me.Cmd_S_TextureSol_Ok.Name = "Cmd_S_TextureSol_Ok"
        Me.Cmd_S_TextureSol_Ok.Size = New System.Drawing.Size(80, 25)
        Me.Cmd_S_TextureSol_Ok.TabIndex = 5
        Me.Cmd_S_TextureSol_Ok.Text = "Ok"
        Me.Cmd_S_TextureSol_Ok.UseVisualStyleBackColor = True
        '
        'S_TextureSol_DimTexture
        '
        Me.S_TextureSol_DimTexture.Location = New System.Drawing.Point(372, 342)
        Me.S_TextureSol_DimTexture.Name = "S_TextureSol_DimTexture"
        Me.S_TextureSol_DimTexture.Size = New System.Drawing.Size(49, 20)
        Me.S_TextureSol_DimTexture.TabIndex = 4
        '
        'S_TextureSol_L_DimTex
        '
        Me.S_TextureSol_L_DimTex.Location = New System.Drawing.Point(299, 345)
        Me.S_TextureSol_L_DimTex.Name = "S_TextureSol_L_DimTex"
        Me.S_TextureSol_L_DimTex.Size = New System.Drawing.Size(79, 13)
        Me.S_TextureSol_L_DimTex.TabIndex = 3
        Me.S_TextureSol_L_DimTex.Text = "Dim. texture :"
        '
        'S_TextureSol_L_DimImage
        '
        Me.S_TextureSol_L_DimImage.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.S_TextureSol_L_DimImage.Location = New System.Drawing.Point(174, 52)
        Me.S_TextureSol_L_DimImage.Name = "S_TextureSol_L_DimImage"
        Me.S_TextureSol_L_DimImage.Size = New System.Drawing.Size(141, 19)
        Me.S_TextureSol_L_DimImage.TabIndex = 2
        Me.S_TextureSol_L_DimImage.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'S_TextureSol_L_Background
        '
        Me.S_TextureSol_L_Background.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.S_TextureSol_L_Background.Location = New System.Drawing.Point(174, 33)
        Me.S_TextureSol_L_Background.Name = "S_TextureSol_L_Background"
        Me.S_TextureSol_L_Background.Size = New System.Drawing.Size(141, 19)
        Me.S_TextureSol_L_Background.TabIndex = 1
        Me.S_TextureSol_L_Background.Text = "Dim. image Fond"
        Me.S_TextureSol_L_Background.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'S_TextureSol_Fram_Transp
        '
        Me.S_TextureSol_Fram_Transp.Controls.Add(Me.GroupBox2)
        Me.S_TextureSol_Fram_Transp.Location = New System.Drawing.Point(18, 26)
        Me.S_TextureSol_Fram_Transp.Name = "S_TextureSol_Fram_Transp"
        Me.S_TextureSol_Fram_Transp.Size = New System.Drawing.Size(131, 247)
        Me.S_TextureSol_Fram_Transp.TabIndex = 0
        Me.S_TextureSol_Fram_Transp.TabStop = False
        Me.S_TextureSol_Fram_Transp.Text = "Transparence sur pourtour interne texture"
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.Opt_S_textureSol_Transp_256)
        Me.GroupBox2.Controls.Add(Me.Opt_S_textureSol_Transp_224)
        Me.GroupBox2.Controls.Add(Me.Opt_S_textureSol_Transp_192)
        Me.GroupBox2.Controls.Add(Me.Opt_S_textureSol_Transp_160)
        Me.GroupBox2.Controls.Add(Me.Opt_S_textureSol_Transp_128)
        Me.GroupBox2.Controls.Add(Me.Opt_S_textureSol_Transp_96)
        Me.GroupBox2.Controls.Add(Me.Opt_S_textureSol_Transp_64)
        Me.GroupBox2.Controls.Add(Me.Opt_S_textureSol_Transp_0)
        Me.GroupBox2.Location = New System.Drawing.Point(11, 40)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(110, 198)
        Me.GroupBox2.TabIndex = 0
        Me.GroupBox2.TabStop = False
        '
        'Opt_S_textureSol_Transp_256
        '
        Me.Opt_S_textureSol_Transp_256.AutoSize = True
        Me.Opt_S_textureSol_Transp_256.Location = New System.Drawing.Point(6, 171)
        Me.Opt_S_textureSol_Transp_256.Name = "Opt_S_textureSol_Transp_256"
        Me.Opt_S_textureSol_Transp_256.Size = New System.Drawing.Size(72, 17)
        Me.Opt_S_textureSol_Transp_256.TabIndex = 7
        Me.Opt_S_textureSol_Transp_256.TabStop = True
        Me.Opt_S_textureSol_Transp_256.Text = "256 pixels"
        Me.Opt_S_textureSol_Transp_256.UseVisualStyleBackColor = True
        '
        'Opt_S_textureSol_Transp_224
        '
        Me.Opt_S_textureSol_Transp_224.AutoSize = True
        Me.Opt_S_textureSol_Transp_224.Location = New System.Drawing.Point(6, 150)
        Me.Opt_S_textureSol_Transp_224.Name = "Opt_S_textureSol_Transp_224"
        Me.Opt_S_textureSol_Transp_224.Size = New System.Drawing.Size(72, 17)
        Me.Opt_S_textureSol_Transp_224.TabIndex = 6
        Me.Opt_S_textureSol_Transp_224.TabStop = True
        Me.Opt_S_textureSol_Transp_224.Text = "224 pixels"
        Me.Opt_S_textureSol_Transp_224.UseVisualStyleBackColor = True
        '
        'Opt_S_textureSol_Transp_192
        '
        Me.Opt_S_textureSol_Transp_192.AutoSize = True
        Me.Opt_S_textureSol_Transp_192.Location = New System.Drawing.Point(6, 127)
        Me.Opt_S_textureSol_Transp_192.Name = "Opt_S_textureSol_Transp_192"
        Me.Opt_S_textureSol_Transp_192.Size = New System.Drawing.Size(72, 17)
        Me.Opt_S_textureSol_Transp_192.TabIndex = 5
        Me.Opt_S_textureSol_Transp_192.TabStop = True
        Me.Opt_S_textureSol_Transp_192.Text = "192 pixels"
        Me.Opt_S_textureSol_Transp_192.UseVisualStyleBackColor = True
        '
        'Opt_S_textureSol_Transp_160
        '
        Me.Opt_S_textureSol_Transp_160.AutoSize = True
        Me.Opt_S_textureSol_Transp_160.Location = New System.Drawing.Point(6, 106)
        Me.Opt_S_textureSol_Transp_160.Name = "Opt_S_textureSol_Transp_160"
        Me.Opt_S_textureSol_Transp_160.Size = New System.Drawing.Size(72, 17)
        Me.Opt_S_textureSol_Transp_160.TabIndex = 4
        Me.Opt_S_textureSol_Transp_160.TabStop = True
        Me.Opt_S_textureSol_Transp_160.Text = "160 pixels"
        Me.Opt_S_textureSol_Transp_160.UseVisualStyleBackColor = True
        '
        'Opt_S_textureSol_Transp_128
        '
        Me.Opt_S_textureSol_Transp_128.AutoSize = True
        Me.Opt_S_textureSol_Transp_128.Checked = True
        Me.Opt_S_textureSol_Transp_128.Location = New System.Drawing.Point(6, 83)
        Me.Opt_S_textureSol_Transp_128.Name = "Opt_S_textureSol_Transp_128"
        Me.Opt_S_textureSol_Transp_128.Size = New System.Drawing.Size(72, 17)
        Me.Opt_S_textureSol_Transp_128.TabIndex = 3
        Me.Opt_S_textureSol_Transp_128.TabStop = True
        Me.Opt_S_textureSol_Transp_128.Text = "128 pixels"
        Me.Opt_S_textureSol_Transp_128.UseVisualStyleBackColor = True
        '
        'Opt_S_textureSol_Transp_96
        '
        Me.Opt_S_textureSol_Transp_96.AutoSize = True
        Me.Opt_S_textureSol_Transp_96.Location = New System.Drawing.Point(6, 60)
        Me.Opt_S_textureSol_Transp_96.Name = "Opt_S_textureSol_Transp_96"
        Me.Opt_S_textureSol_Transp_96.Size = New System.Drawing.Size(66, 17)
        Me.Opt_S_textureSol_Transp_96.TabIndex = 2
        Me.Opt_S_textureSol_Transp_96.TabStop = True
        Me.Opt_S_textureSol_Transp_96.Text = "96 pixels"
        Me.Opt_S_textureSol_Transp_96.UseVisualStyleBackColor = True
        '
        'Opt_S_textureSol_Transp_64
        '
        Me.Opt_S_textureSol_Transp_64.AutoSize = True
        Me.Opt_S_textureSol_Transp_64.Location = New System.Drawing.Point(6, 37)
        Me.Opt_S_textureSol_Transp_64.Name = "Opt_S_textureSol_Transp_64"
        Me.Opt_S_textureSol_Transp_64.Size = New System.Drawing.Size(66, 17)
        Me.Opt_S_textureSol_Transp_64.TabIndex = 1
        Me.Opt_S_textureSol_Transp_64.TabStop = True
        Me.Opt_S_textureSol_Transp_64.Text = "64 pixels"
        Me.Opt_S_textureSol_Transp_64.UseVisualStyleBackColor = True
        '
        'Opt_S_textureSol_Transp_0
        '
        Me.Opt_S_textureSol_Transp_0.AutoSize = True
        Me.Opt_S_textureSol_Transp_0.Location = New System.Drawing.Point(6, 14)
        Me.Opt_S_textureSol_Transp_0.Name = "Opt_S_textureSol_Transp_0"
        Me.Opt_S_textureSol_Transp_0.Size = New System.Drawing.Size(62, 17)
        Me.Opt_S_textureSol_Transp_0.TabIndex = 0
        Me.Opt_S_textureSol_Transp_0.TabStop = True
        Me.Opt_S_textureSol_Transp_0.Text = "Aucune"
        Me.Opt_S_textureSol_Transp_0.UseVisualStyleBackColor = True
        '
        'S_Foret
        '
        Me.S_Foret.Controls.Add(Me.S_Foret_Comments)
        Me.S_Foret.Controls.Add(Me.S_Foret_L_Comments)
        Me.S_Foret.Controls.Add(Me.S_Foret_L_Haut_Coniferes_Std)
        Me.S_Foret.Controls.Add(Me.S_Foret_L_Haut_Feuillus_Std)
        Me.S_Foret.Controls.Add(Me.Cmd_S_Foret_Ok)
        Me.S_Foret.Controls.Add(Me.Cmd_S_Foret_Cancel)
        Me.S_Foret.Controls.Add(Me.S_Foret_Fram_Repart)
        Me.S_Foret.Controls.Add(Me.S_Foret_Fram_Density)
        Me.S_Foret.Location = New System.Drawing.Point(727, 367)
        Me.S_Foret.Name = "S_Foret"
        Me.S_Foret.Size = New System.Drawing.Size(469, 296)
        Me.S_Foret.TabIndex = 9
        Me.S_Foret.TabStop = False
        Me.S_Foret.Text = "Forêt"
        '
        'S_Foret_Comments
        '
        Me.S_Foret_Comments.Location = New System.Drawing.Point(11, 214)
        Me.S_Foret_Comments.Name = "S_Foret_Comments"
        Me.S_Foret_Comments.Size = New System.Drawing.Size(452, 20)
        Me.S_Foret_Comments.TabIndex = 7
        '
        'S_Foret_L_Comments
        '
        Me.S_Foret_L_Comments.Location = New System.Drawing.Point(11, 196)
        Me.S_Foret_L_Comments.Name = "S_Foret_L_Comments"
        Me.S_Foret_L_Comments.Size = New System.Drawing.Size(87, 13)
        Me.S_Foret_L_Comments.TabIndex = 6
        Me.S_Foret_L_Comments.Text = "Comments :"
        '
        'S_Foret_L_Haut_Coniferes_Std
        '
        Me.S_Foret_L_Haut_Coniferes_Std.Location = New System.Drawing.Point(128, 176)
        Me.S_Foret_L_Haut_Coniferes_Std.Name = "S_Foret_L_Haut_Coniferes_Std"
        Me.S_Foret_L_Haut_Coniferes_Std.Size = New System.Drawing.Size(213, 13)
        Me.S_Foret_L_Haut_Coniferes_Std.TabIndex = 5
        Me.S_Foret_L_Haut_Coniferes_Std.Text = "Hauteur Coniferes standard = 20 m"
        '
        'S_Foret_L_Haut_Feuillus_Std
        '
        Me.S_Foret_L_Haut_Feuillus_Std.Location = New System.Drawing.Point(129, 152)
        Me.S_Foret_L_Haut_Feuillus_Std.Name = "S_Foret_L_Haut_Feuillus_Std"
        Me.S_Foret_L_Haut_Feuillus_Std.Size = New System.Drawing.Size(212, 13)
        Me.S_Foret_L_Haut_Feuillus_Std.TabIndex = 4
        Me.S_Foret_L_Haut_Feuillus_Std.Text = "Hauteur Feuillus standard  =  25 m"
        '
        'Cmd_S_Foret_Ok
        '
        Me.Cmd_S_Foret_Ok.Location = New System.Drawing.Point(267, 241)
        Me.Cmd_S_Foret_Ok.Name = "Cmd_S_Foret_Ok"
        Me.Cmd_S_Foret_Ok.Size = New System.Drawing.Size(74, 21)
        Me.Cmd_S_Foret_Ok.TabIndex = 3
        Me.Cmd_S_Foret_Ok.Text = "Ok"
        Me.Cmd_S_Foret_Ok.UseVisualStyleBackColor = True
        '
        'Cmd_S_Foret_Cancel
        '
        Me.Cmd_S_Foret_Cancel.Location = New System.Drawing.Point(105, 241)
        Me.Cmd_S_Foret_Cancel.Name = "Cmd_S_Foret_Cancel"
        Me.Cmd_S_Foret_Cancel.Size = New System.Drawing.Size(74, 21)
        Me.Cmd_S_Foret_Cancel.TabIndex = 2
        Me.Cmd_S_Foret_Cancel.Text = "Cancel"
        Me.Cmd_S_Foret_Cancel.UseVisualStyleBackColor = True
        '
        'S_Foret_Fram_Repart
        '
        Me.S_Foret_Fram_Repart.Controls.Add(Me.S_Foret_Haut_Moy_Coniferes)
        Me.S_Foret_Fram_Repart.Controls.Add(Me.S_Foret_Haut_Moy_Feuillus)
        Me.S_Foret_Fram_Repart.Controls.Add(Me.S_Foret_L_Haut_Moy)
        Me.S_Foret_Fram_Repart.Controls.Add(Me.S_Foret_Pc_Coniferes)
        Me.S_Foret_Fram_Repart.Controls.Add(Me.S_Foret_Pc_Feuillus)
        Me.S_Foret_Fram_Repart.Controls.Add(Me.S_Foret_L_PC)
        Me.S_Foret_Fram_Repart.Controls.Add(Me.S_Foret_Chk_Coniferes)
        Me.S_Foret_Fram_Repart.Controls.Add(Me.S_Foret_Chk_Feuillus)
        Me.S_Foret_Fram_Repart.Location = New System.Drawing.Point(127, 25)
        Me.S_Foret_Fram_Repart.Name = "S_Foret_Fram_Repart"
        Me.S_Foret_Fram_Repart.Size = New System.Drawing.Size(318, 110)
        Me.S_Foret_Fram_Repart.TabIndex = 1
        Me.S_Foret_Fram_Repart.TabStop = False
        Me.S_Foret_Fram_Repart.Text = "Répartition"
        '
        'S_Foret_Haut_Moy_Coniferes
        '
        Me.S_Foret_Haut_Moy_Coniferes.Location = New System.Drawing.Point(229, 76)
        Me.S_Foret_Haut_Moy_Coniferes.Name = "S_Foret_Haut_Moy_Coniferes"
        Me.S_Foret_Haut_Moy_Coniferes.Size = New System.Drawing.Size(43, 20)
        Me.S_Foret_Haut_Moy_Coniferes.TabIndex = 7
        '
        'S_Foret_Haut_Moy_Feuillus
        '
        Me.S_Foret_Haut_Moy_Feuillus.Location = New System.Drawing.Point(229, 48)
        Me.S_Foret_Haut_Moy_Feuillus.Name = "S_Foret_Haut_Moy_Feuillus"
        Me.S_Foret_Haut_Moy_Feuillus.Size = New System.Drawing.Size(43, 20)
        Me.S_Foret_Haut_Moy_Feuillus.TabIndex = 6
        '
        'S_Foret_L_Haut_Moy
        '
        Me.S_Foret_L_Haut_Moy.Location = New System.Drawing.Point(226, 22)
        Me.S_Foret_L_Haut_Moy.Name = "S_Foret_L_Haut_Moy"
        Me.S_Foret_L_Haut_Moy.Size = New System.Drawing.Size(86, 18)
        Me.S_Foret_L_Haut_Moy.TabIndex = 5
        Me.S_Foret_L_Haut_Moy.Text = "Hauteur Moy."
        '
        'S_Foret_Pc_Coniferes
        '
        Me.S_Foret_Pc_Coniferes.Location = New System.Drawing.Point(121, 76)
        Me.S_Foret_Pc_Coniferes.Name = "S_Foret_Pc_Coniferes"
        Me.S_Foret_Pc_Coniferes.Size = New System.Drawing.Size(43, 20)
        Me.S_Foret_Pc_Coniferes.TabIndex = 4
        '
        'S_Foret_Pc_Feuillus
        '
        Me.S_Foret_Pc_Feuillus.Location = New System.Drawing.Point(121, 48)
        Me.S_Foret_Pc_Feuillus.Name = "S_Foret_Pc_Feuillus"
        Me.S_Foret_Pc_Feuillus.Size = New System.Drawing.Size(43, 20)
        Me.S_Foret_Pc_Feuillus.TabIndex = 3
        '
        'S_Foret_L_PC
        '
        Me.S_Foret_L_PC.Location = New System.Drawing.Point(118, 22)
        Me.S_Foret_L_PC.Name = "S_Foret_L_PC"
        Me.S_Foret_L_PC.Size = New System.Drawing.Size(80, 18)
        Me.S_Foret_L_PC.TabIndex = 2
        Me.S_Foret_L_PC.Text = "Pourcentage"
        '
        'S_Foret_Chk_Coniferes
        '
        Me.S_Foret_Chk_Coniferes.Location = New System.Drawing.Point(6, 79)
        Me.S_Foret_Chk_Coniferes.Name = "S_Foret_Chk_Coniferes"
        Me.S_Foret_Chk_Coniferes.Size = New System.Drawing.Size(87, 17)
        Me.S_Foret_Chk_Coniferes.TabIndex = 1
        Me.S_Foret_Chk_Coniferes.Text = "Conifères"
        Me.S_Foret_Chk_Coniferes.UseVisualStyleBackColor = True
        '
        'S_Foret_Chk_Feuillus
        '
        Me.S_Foret_Chk_Feuillus.Location = New System.Drawing.Point(5, 52)
        Me.S_Foret_Chk_Feuillus.Name = "S_Foret_Chk_Feuillus"
        Me.S_Foret_Chk_Feuillus.Size = New System.Drawing.Size(88, 17)
        Me.S_Foret_Chk_Feuillus.TabIndex = 0
        Me.S_Foret_Chk_Feuillus.Text = "Feuillus"
        Me.S_Foret_Chk_Feuillus.UseVisualStyleBackColor = True
        '
        'S_Foret_Fram_Density
        '
        Me.S_Foret_Fram_Density.Controls.Add(Me.S_Foret_Opt_Pop_Faible)
        Me.S_Foret_Fram_Density.Controls.Add(Me.S_Foret_Opt_Pop_Moy)
        Me.S_Foret_Fram_Density.Controls.Add(Me.S_Foret_Opt_Pop_Dense)
        Me.S_Foret_Fram_Density.Location = New System.Drawing.Point(14, 26)
        Me.S_Foret_Fram_Density.Name = "S_Foret_Fram_Density"
        Me.S_Foret_Fram_Density.Size = New System.Drawing.Size(92, 110)
        Me.S_Foret_Fram_Density.TabIndex = 0
        Me.S_Foret_Fram_Density.TabStop = False
        Me.S_Foret_Fram_Density.Text = "Densité"
        '
        'S_Foret_Opt_Pop_Faible
        '
        Me.S_Foret_Opt_Pop_Faible.Checked = True
        Me.S_Foret_Opt_Pop_Faible.Location = New System.Drawing.Point(15, 79)
        Me.S_Foret_Opt_Pop_Faible.Name = "S_Foret_Opt_Pop_Faible"
        Me.S_Foret_Opt_Pop_Faible.Size = New System.Drawing.Size(69, 17)
        Me.S_Foret_Opt_Pop_Faible.TabIndex = 2
        Me.S_Foret_Opt_Pop_Faible.TabStop = True
        Me.S_Foret_Opt_Pop_Faible.Text = "Faible"
        Me.S_Foret_Opt_Pop_Faible.UseVisualStyleBackColor = True
        '
        'S_Foret_Opt_Pop_Moy
        '
        Me.S_Foret_Opt_Pop_Moy.AutoSize = True
        Me.S_Foret_Opt_Pop_Moy.Location = New System.Drawing.Point(15, 55)
        Me.S_Foret_Opt_Pop_Moy.Name = "S_Foret_Opt_Pop_Moy"
        Me.S_Foret_Opt_Pop_Moy.Size = New System.Drawing.Size(69, 17)
        Me.S_Foret_Opt_Pop_Moy.TabIndex = 1
        Me.S_Foret_Opt_Pop_Moy.Text = "Moyenne"
        Me.S_Foret_Opt_Pop_Moy.UseVisualStyleBackColor = True
        '
        'S_Foret_Opt_Pop_Dense
        '
        Me.S_Foret_Opt_Pop_Dense.Location = New System.Drawing.Point(15, 32)
        Me.S_Foret_Opt_Pop_Dense.Name = "S_Foret_Opt_Pop_Dense"
        Me.S_Foret_Opt_Pop_Dense.Size = New System.Drawing.Size(71, 17)
        Me.S_Foret_Opt_Pop_Dense.TabIndex = 0
        Me.S_Foret_Opt_Pop_Dense.Text = "Dense"
        Me.S_Foret_Opt_Pop_Dense.UseVisualStyleBackColor = True
        '
        'Fram_Opt_Surf
        '
        Me.Fram_Opt_Surf.Controls.Add(Me.Opt_Foret)
        Me.Fram_Opt_Surf.Controls.Add(Me.Opt_TextureSol)
        Me.Fram_Opt_Surf.Controls.Add(Me.Opt_Planeur)
        Me.Fram_Opt_Surf.Controls.Add(Me.Opt_Ligne)
        Me.Fram_Opt_Surf.Controls.Add(Me.Opt_Park)
        Me.Fram_Opt_Surf.Controls.Add(Me.Opt_Piste)
        Me.Fram_Opt_Surf.Location = New System.Drawing.Point(13, 23)
        Me.Fram_Opt_Surf.Name = "Fram_Opt_Surf"
        Me.Fram_Opt_Surf.Size = New System.Drawing.Size(129, 171)
        Me.Fram_Opt_Surf.TabIndex = 10
        Me.Fram_Opt_Surf.TabStop = False
        '
        'Opt_Foret
        '
        Me.Opt_Foret.AutoSize = True
        Me.Opt_Foret.Location = New System.Drawing.Point(12, 140)
        Me.Opt_Foret.Name = "Opt_Foret"
        Me.Opt_Foret.Size = New System.Drawing.Size(49, 17)
        Me.Opt_Foret.TabIndex = 5
        Me.Opt_Foret.TabStop = True
        Me.Opt_Foret.Text = "Foret"
        Me.Opt_Foret.UseVisualStyleBackColor = True
        '
        'Opt_TextureSol
        '
        Me.Opt_TextureSol.AutoSize = True
        Me.Opt_TextureSol.Location = New System.Drawing.Point(11, 117)
        Me.Opt_TextureSol.Name = "Opt_TextureSol"
        Me.Opt_TextureSol.Size = New System.Drawing.Size(77, 17)
        Me.Opt_TextureSol.TabIndex = 4
        Me.Opt_TextureSol.TabStop = True
        Me.Opt_TextureSol.Text = "Texture sol"
        Me.Opt_TextureSol.UseVisualStyleBackColor = True
        '
        'Opt_Planeur
        '
        Me.Opt_Planeur.AutoSize = True
        Me.Opt_Planeur.Location = New System.Drawing.Point(11, 94)
        Me.Opt_Planeur.Name = "Opt_Planeur"
        Me.Opt_Planeur.Size = New System.Drawing.Size(100, 17)
        Me.Opt_Planeur.TabIndex = 3
        Me.Opt_Planeur.TabStop = True
        Me.Opt_Planeur.Text = "Surface planeur"
        Me.Opt_Planeur.UseVisualStyleBackColor = True
        '
        'Opt_Ligne
        '
        Me.Opt_Ligne.AutoSize = True
        Me.Opt_Ligne.Location = New System.Drawing.Point(12, 71)
        Me.Opt_Ligne.Name = "Opt_Ligne"
        Me.Opt_Ligne.Size = New System.Drawing.Size(51, 17)
        Me.Opt_Ligne.TabIndex = 2
        Me.Opt_Ligne.TabStop = True
        Me.Opt_Ligne.Text = "Ligne"
        Me.Opt_Ligne.UseVisualStyleBackColor = True
        '
        'Opt_Park
        '
        Me.Opt_Park.AutoSize = True
        Me.Opt_Park.Location = New System.Drawing.Point(11, 48)
        Me.Opt_Park.Name = "Opt_Park"
        Me.Opt_Park.Size = New System.Drawing.Size(111, 17)
        Me.Opt_Park.TabIndex = 1
        Me.Opt_Park.TabStop = True
        Me.Opt_Park.Text = "Parking_Taxiways"
        Me.Opt_Park.UseVisualStyleBackColor = True
        '
        'Opt_Piste
        '
        Me.Opt_Piste.AutoSize = True
        Me.Opt_Piste.Location = New System.Drawing.Point(11, 25)
        Me.Opt_Piste.Name = "Opt_Piste"
        Me.Opt_Piste.Size = New System.Drawing.Size(48, 17)
        Me.Opt_Piste.TabIndex = 0
        Me.Opt_Piste.TabStop = True
        Me.Opt_Piste.Text = "Piste"
        Me.Opt_Piste.UseVisualStyleBackColor = True
        '
        'Fram_Opt_Surf_Tot
        '
        Me.Fram_Opt_Surf_Tot.Controls.Add(Me.Cmd_Opt_Surf_Cancel)
        Me.Fram_Opt_Surf_Tot.Controls.Add(Me.Cmd_Opt_Surf_OK)
        Me.Fram_Opt_Surf_Tot.Controls.Add(Me.Fram_Opt_Surf)
        Me.Fram_Opt_Surf_Tot.Location = New System.Drawing.Point(12, 261)
        Me.Fram_Opt_Surf_Tot.Name = "Fram_Opt_Surf_Tot"
        Me.Fram_Opt_Surf_Tot.Size = New System.Drawing.Size(148, 290)
        Me.Fram_Opt_Surf_Tot.TabIndex = 11
        Me.Fram_Opt_Surf_Tot.TabStop = False
        Me.Fram_Opt_Surf_Tot.Text = "Choix type surface"
        '
        'Cmd_Opt_Surf_Cancel
        '
        Me.Cmd_Opt_Surf_Cancel.Location = New System.Drawing.Point(20, 250)
        Me.Cmd_Opt_Surf_Cancel.Name = "Cmd_Opt_Surf_Cancel"
        Me.Cmd_Opt_Surf_Cancel.Size = New System.Drawing.Size(97, 23)
        Me.Cmd_Opt_Surf_Cancel.TabIndex = 12
        Me.Cmd_Opt_Surf_Cancel.Text = "Cancel"
        Me.Cmd_Opt_Surf_Cancel.UseVisualStyleBackColor = True
        '
        'Cmd_Opt_Surf_OK
        '
        Me.Cmd_Opt_Surf_OK.Location = New System.Drawing.Point(19, 206)
        Me.Cmd_Opt_Surf_OK.Name = "Cmd_Opt_Surf_OK"
        Me.Cmd_Opt_Surf_OK.Size = New System.Drawing.Size(97, 23)
        Me.Cmd_Opt_Surf_OK.TabIndex = 11
        Me.Cmd_Opt_Surf_OK.Text = "Ok"
        Me.Cmd_Opt_Surf_OK.UseVisualStyleBackColor = True
        '
        'Frm_Route
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1130, 621)
        Me.Controls.Add(Me.Fram_Opt_Surf_Tot)
        Me.Controls.Add(Me.S_Ligne)
        Me.Controls.Add(Me.S_Planeur)
        Me.Controls.Add(Me.S_Objet)
        Me.Controls.Add(Me.S_Foret)
        Me.Controls.Add(Me.S_Park)
        Me.Controls.Add(Me.S_TextureSol)
        Me.Controls.Add(Me.S_Piste)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "Frm_Route"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.WindowsDefaultBounds
        Me.S_Planeur.ResumeLayout(False)
        Me.S_Planeur.PerformLayout()
        Me.S_Planeur_L_Type_Surface.ResumeLayout(False)
        Me.S_Planeur_L_Type_Surface.PerformLayout()
        Me.S_Objet.ResumeLayout(False)
        Me.S_Objet.PerformLayout()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.S_Piste.ResumeLayout(False)
        Me.S_Piste.PerformLayout()
        Me.S_Piste_Fram_Type_Surf.ResumeLayout(False)
        Me.S_Piste_Fram_Type_Surf.PerformLayout()
        CType(Me.S_Piste_PicAffTex, System.ComponentModel.ISupportInitialize).EndInit()
        Me.S_Park.ResumeLayout(False)
        Me.S_Park.PerformLayout()
        CType(Me.S_Park_Pic, System.ComponentModel.ISupportInitialize).EndInit()
        Me.S_Ligne.ResumeLayout(False)
        Me.S_Ligne.PerformLayout()
        CType(Me.PictureBox10, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox9, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox8, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox7, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox6, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox5, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox4, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.S_TextureSol.ResumeLayout(False)
        Me.S_TextureSol.PerformLayout()
        CType(Me.S_TextureSol_PicAffTex, System.ComponentModel.ISupportInitialize).EndInit()
        Me.S_TextureSol_Fram_Transp.ResumeLayout(False)
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.S_Foret.ResumeLayout(False)
        Me.S_Foret.PerformLayout()
        Me.S_Foret_Fram_Repart.ResumeLayout(False)
        Me.S_Foret_Fram_Repart.PerformLayout()
        Me.S_Foret_Fram_Density.ResumeLayout(False)
        Me.S_Foret_Fram_Density.PerformLayout()
        Me.Fram_Opt_Surf.ResumeLayout(False)
        Me.Fram_Opt_Surf.PerformLayout()
        Me.Fram_Opt_Surf_Tot.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
End Class
