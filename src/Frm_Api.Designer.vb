<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Frm_Api
    Inherits System.Windows.Forms.Form

    'Form remplace la méthode Dispose pour nettoyer la liste des composants.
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

    'REMARQUE : la procédure suivante est requise par le Concepteur Windows Form
    'Elle peut être modifiée à l'aide du Concepteur Windows Form.  
    'Ne la modifiez pas à l'aide de l'éditeur de code.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Frm_Api))
        Me.Cmd_OK = New System.Windows.Forms.Button
        Me.Cmd_Cancel = New System.Windows.Forms.Button
        Me.Cmd_Help = New System.Windows.Forms.Button
        Me.Fram_Gen = New System.Windows.Forms.GroupBox
        Me.Api_Chk_Gen_Foret = New System.Windows.Forms.CheckBox
        Me.Api_Chk_Gen_TextureSol = New System.Windows.Forms.CheckBox
        Me.Api_Chk_Gen_Lignes = New System.Windows.Forms.CheckBox
        Me.Api_Chk_Gen_Park = New System.Windows.Forms.CheckBox
        Me.Api_Chk_Gen_Piste = New System.Windows.Forms.CheckBox
        Me.Api_Chk_Gen_Planeur = New System.Windows.Forms.CheckBox
        Me.Api_Chk_Gen_Objets = New System.Windows.Forms.CheckBox
        Me.Fram_Gen.SuspendLayout()
        Me.SuspendLayout()
        '
        'Cmd_OK
        '
        Me.Cmd_OK.Location = New System.Drawing.Point(48, 247)
        Me.Cmd_OK.Name = "Cmd_OK"
        Me.Cmd_OK.Size = New System.Drawing.Size(86, 28)
        Me.Cmd_OK.TabIndex = 11
        Me.Cmd_OK.Text = "OK"
        Me.Cmd_OK.UseVisualStyleBackColor = True
        '
        'Cmd_Cancel
        '
        Me.Cmd_Cancel.Location = New System.Drawing.Point(48, 331)
        Me.Cmd_Cancel.Name = "Cmd_Cancel"
        Me.Cmd_Cancel.Size = New System.Drawing.Size(86, 28)
        Me.Cmd_Cancel.TabIndex = 12
        Me.Cmd_Cancel.Text = "Cancel"
        Me.Cmd_Cancel.UseVisualStyleBackColor = True
        '
        'Cmd_Help
        '
        Me.Cmd_Help.Enabled = False
        Me.Cmd_Help.Image = CType(resources.GetObject("Cmd_Help.Image"), System.Drawing.Image)
        Me.Cmd_Help.Location = New System.Drawing.Point(70, 290)
        Me.Cmd_Help.Name = "Cmd_Help"
        Me.Cmd_Help.Size = New System.Drawing.Size(31, 25)
        Me.Cmd_Help.TabIndex = 13
        Me.Cmd_Help.UseVisualStyleBackColor = True
        '
        'Fram_Gen
        '
        Me.Fram_Gen.Controls.Add(Me.Api_Chk_Gen_Foret)
        Me.Fram_Gen.Controls.Add(Me.Api_Chk_Gen_TextureSol)
        Me.Fram_Gen.Controls.Add(Me.Api_Chk_Gen_Lignes)
        Me.Fram_Gen.Controls.Add(Me.Api_Chk_Gen_Park)
        Me.Fram_Gen.Controls.Add(Me.Api_Chk_Gen_Piste)
        Me.Fram_Gen.Controls.Add(Me.Api_Chk_Gen_Planeur)
        Me.Fram_Gen.Controls.Add(Me.Api_Chk_Gen_Objets)
        Me.Fram_Gen.Location = New System.Drawing.Point(16, 15)
        Me.Fram_Gen.Name = "Fram_Gen"
        Me.Fram_Gen.Size = New System.Drawing.Size(164, 226)
        Me.Fram_Gen.TabIndex = 14
        Me.Fram_Gen.TabStop = False
        Me.Fram_Gen.Text = "Generation"
        '
        'Api_Chk_Gen_Foret
        '
        Me.Api_Chk_Gen_Foret.Location = New System.Drawing.Point(13, 190)
        Me.Api_Chk_Gen_Foret.Name = "Api_Chk_Gen_Foret"
        Me.Api_Chk_Gen_Foret.Size = New System.Drawing.Size(129, 22)
        Me.Api_Chk_Gen_Foret.TabIndex = 6
        Me.Api_Chk_Gen_Foret.Text = "Forêts"
        Me.Api_Chk_Gen_Foret.UseVisualStyleBackColor = True
        '
        'Api_Chk_Gen_TextureSol
        '
        Me.Api_Chk_Gen_TextureSol.Location = New System.Drawing.Point(13, 162)
        Me.Api_Chk_Gen_TextureSol.Name = "Api_Chk_Gen_TextureSol"
        Me.Api_Chk_Gen_TextureSol.Size = New System.Drawing.Size(129, 22)
        Me.Api_Chk_Gen_TextureSol.TabIndex = 5
        Me.Api_Chk_Gen_TextureSol.Text = "Texture sol"
        Me.Api_Chk_Gen_TextureSol.UseVisualStyleBackColor = True
        '
        'Api_Chk_Gen_Lignes
        '
        Me.Api_Chk_Gen_Lignes.Location = New System.Drawing.Point(13, 134)
        Me.Api_Chk_Gen_Lignes.Name = "Api_Chk_Gen_Lignes"
        Me.Api_Chk_Gen_Lignes.Size = New System.Drawing.Size(129, 22)
        Me.Api_Chk_Gen_Lignes.TabIndex = 4
        Me.Api_Chk_Gen_Lignes.Text = "Lignes"
        Me.Api_Chk_Gen_Lignes.UseVisualStyleBackColor = True
        '
        'Api_Chk_Gen_Park
        '
        Me.Api_Chk_Gen_Park.Location = New System.Drawing.Point(13, 106)
        Me.Api_Chk_Gen_Park.Name = "Api_Chk_Gen_Park"
        Me.Api_Chk_Gen_Park.Size = New System.Drawing.Size(129, 22)
        Me.Api_Chk_Gen_Park.TabIndex = 3
        Me.Api_Chk_Gen_Park.Text = "Taxiways-parkings"
        Me.Api_Chk_Gen_Park.UseVisualStyleBackColor = True
        '
        'Api_Chk_Gen_Piste
        '
        Me.Api_Chk_Gen_Piste.Location = New System.Drawing.Point(13, 78)
        Me.Api_Chk_Gen_Piste.Name = "Api_Chk_Gen_Piste"
        Me.Api_Chk_Gen_Piste.Size = New System.Drawing.Size(129, 22)
        Me.Api_Chk_Gen_Piste.TabIndex = 2
        Me.Api_Chk_Gen_Piste.Text = "Pistes"
        Me.Api_Chk_Gen_Piste.UseVisualStyleBackColor = True
        '
        'Api_Chk_Gen_Planeur
        '
        Me.Api_Chk_Gen_Planeur.Location = New System.Drawing.Point(13, 50)
        Me.Api_Chk_Gen_Planeur.Name = "Api_Chk_Gen_Planeur"
        Me.Api_Chk_Gen_Planeur.Size = New System.Drawing.Size(129, 22)
        Me.Api_Chk_Gen_Planeur.TabIndex = 1
        Me.Api_Chk_Gen_Planeur.Text = "Surface planeur"
        Me.Api_Chk_Gen_Planeur.UseVisualStyleBackColor = True
        '
        'Api_Chk_Gen_Objets
        '
        Me.Api_Chk_Gen_Objets.Location = New System.Drawing.Point(13, 22)
        Me.Api_Chk_Gen_Objets.Name = "Api_Chk_Gen_Objets"
        Me.Api_Chk_Gen_Objets.Size = New System.Drawing.Size(129, 22)
        Me.Api_Chk_Gen_Objets.TabIndex = 0
        Me.Api_Chk_Gen_Objets.Text = "Objets"
        Me.Api_Chk_Gen_Objets.UseVisualStyleBackColor = True
        '
        'Frm_Api
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(195, 370)
        Me.Controls.Add(Me.Fram_Gen)
        Me.Controls.Add(Me.Cmd_Help)
        Me.Controls.Add(Me.Cmd_Cancel)
        Me.Controls.Add(Me.Cmd_OK)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "Frm_Api"
        Me.Text = "Génération fichiers CX"
        Me.Fram_Gen.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents Cmd_OK As System.Windows.Forms.Button
    Friend WithEvents Cmd_Cancel As System.Windows.Forms.Button
    Friend WithEvents Cmd_Help As System.Windows.Forms.Button
    Friend WithEvents Fram_Gen As System.Windows.Forms.GroupBox
    Friend WithEvents Api_Chk_Gen_Objets As System.Windows.Forms.CheckBox
    Friend WithEvents Api_Chk_Gen_Park As System.Windows.Forms.CheckBox
    Friend WithEvents Api_Chk_Gen_Piste As System.Windows.Forms.CheckBox
    Friend WithEvents Api_Chk_Gen_Planeur As System.Windows.Forms.CheckBox
    Friend WithEvents Api_Chk_Gen_TextureSol As System.Windows.Forms.CheckBox
    Friend WithEvents Api_Chk_Gen_Lignes As System.Windows.Forms.CheckBox
    Friend WithEvents Api_Chk_Gen_Foret As System.Windows.Forms.CheckBox
End Class
