<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmG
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FrmG))
        Me.Fram_Language = New System.Windows.Forms.GroupBox
        Me.Opt_Anglais = New System.Windows.Forms.RadioButton
        Me.Opt_Fr = New System.Windows.Forms.RadioButton
        Me.Cmd_Ok = New System.Windows.Forms.Button
        Me.Cmd_Cancel = New System.Windows.Forms.Button
        Me.Fram_Language.SuspendLayout()
        Me.SuspendLayout()
        '
        'Fram_Language
        '
        Me.Fram_Language.Controls.Add(Me.Opt_Anglais)
        Me.Fram_Language.Controls.Add(Me.Opt_Fr)
        Me.Fram_Language.Location = New System.Drawing.Point(19, 21)
        Me.Fram_Language.Name = "Fram_Language"
        Me.Fram_Language.Size = New System.Drawing.Size(104, 118)
        Me.Fram_Language.TabIndex = 0
        Me.Fram_Language.TabStop = False
        Me.Fram_Language.Text = "GroupBox1"
        '
        'Opt_Anglais
        '
        Me.Opt_Anglais.AutoSize = True
        Me.Opt_Anglais.Location = New System.Drawing.Point(15, 56)
        Me.Opt_Anglais.Name = "Opt_Anglais"
        Me.Opt_Anglais.Size = New System.Drawing.Size(59, 17)
        Me.Opt_Anglais.TabIndex = 1
        Me.Opt_Anglais.TabStop = True
        Me.Opt_Anglais.Text = "Anglais"
        Me.Opt_Anglais.UseVisualStyleBackColor = True
        '
        'Opt_Fr
        '
        Me.Opt_Fr.Location = New System.Drawing.Point(13, 26)
        Me.Opt_Fr.Name = "Opt_Fr"
        Me.Opt_Fr.Size = New System.Drawing.Size(85, 21)
        Me.Opt_Fr.TabIndex = 0
        Me.Opt_Fr.TabStop = True
        Me.Opt_Fr.Text = "Français"
        Me.Opt_Fr.UseVisualStyleBackColor = True
        '
        'Cmd_Ok
        '
        Me.Cmd_Ok.Location = New System.Drawing.Point(195, 30)
        Me.Cmd_Ok.Name = "Cmd_Ok"
        Me.Cmd_Ok.Size = New System.Drawing.Size(89, 27)
        Me.Cmd_Ok.TabIndex = 1
        Me.Cmd_Ok.Text = "Ok"
        Me.Cmd_Ok.UseVisualStyleBackColor = True
        '
        'Cmd_Cancel
        '
        Me.Cmd_Cancel.Location = New System.Drawing.Point(195, 99)
        Me.Cmd_Cancel.Name = "Cmd_Cancel"
        Me.Cmd_Cancel.Size = New System.Drawing.Size(89, 27)
        Me.Cmd_Cancel.TabIndex = 2
        Me.Cmd_Cancel.Text = "Cancel"
        Me.Cmd_Cancel.UseVisualStyleBackColor = True
        '
        'FrmG
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(331, 162)
        Me.Controls.Add(Me.Cmd_Cancel)
        Me.Controls.Add(Me.Cmd_Ok)
        Me.Controls.Add(Me.Fram_Language)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FrmG"
        Me.Text = "Form1"
        Me.Fram_Language.ResumeLayout(False)
        Me.Fram_Language.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents Fram_Language As System.Windows.Forms.GroupBox
    Friend WithEvents Opt_Anglais As System.Windows.Forms.RadioButton
    Friend WithEvents Opt_Fr As System.Windows.Forms.RadioButton
    Friend WithEvents Cmd_Ok As System.Windows.Forms.Button
    Friend WithEvents Cmd_Cancel As System.Windows.Forms.Button
End Class
