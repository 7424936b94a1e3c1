<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Frm_CLL1
    Inherits System.Windows.Forms.Form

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

    Private components As System.ComponentModel.IContainer

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.L_Lat = New System.Windows.Forms.Label
        Me.Txt_Lat = New System.Windows.Forms.TextBox
        Me.L_LatDec = New System.Windows.Forms.Label
        Me.L_LatDms = New System.Windows.Forms.Label
        Me.L_LatMil = New System.Windows.Forms.Label
        Me.L_Lon = New System.Windows.Forms.Label
        Me.Txt_Lon = New System.Windows.Forms.TextBox
        Me.L_LonDec = New System.Windows.Forms.Label
        Me.L_LonDms = New System.Windows.Forms.Label
        Me.L_LonMil = New System.Windows.Forms.Label
        Me.Cmd_Close = New System.Windows.Forms.Button
        Me.SuspendLayout()
        '
        'L_Lat
        '
        Me.L_Lat.Location = New System.Drawing.Point(12, 15)
        Me.L_Lat.Name = "L_Lat"
        Me.L_Lat.Size = New System.Drawing.Size(90, 20)
        Me.L_Lat.Text = "Latitude"
        '
        'Txt_Lat
        '
        Me.Txt_Lat.Location = New System.Drawing.Point(105, 12)
        Me.Txt_Lat.Name = "Txt_Lat"
        Me.Txt_Lat.Size = New System.Drawing.Size(140, 20)
        Me.Txt_Lat.TabIndex = 0
        '
        'L_LatDec
        '
        Me.L_LatDec.Location = New System.Drawing.Point(255, 15)
        Me.L_LatDec.Name = "L_LatDec"
        Me.L_LatDec.Size = New System.Drawing.Size(110, 20)
        '
        'L_LatDms
        '
        Me.L_LatDms.Location = New System.Drawing.Point(370, 15)
        Me.L_LatDms.Name = "L_LatDms"
        Me.L_LatDms.Size = New System.Drawing.Size(120, 20)
        '
        'L_LatMil
        '
        Me.L_LatMil.Location = New System.Drawing.Point(495, 15)
        Me.L_LatMil.Name = "L_LatMil"
        Me.L_LatMil.Size = New System.Drawing.Size(110, 20)
        '
        'L_Lon
        '
        Me.L_Lon.Location = New System.Drawing.Point(12, 45)
        Me.L_Lon.Name = "L_Lon"
        Me.L_Lon.Size = New System.Drawing.Size(90, 20)
        Me.L_Lon.Text = "Longitude"
        '
        'Txt_Lon
        '
        Me.Txt_Lon.Location = New System.Drawing.Point(105, 42)
        Me.Txt_Lon.Name = "Txt_Lon"
        Me.Txt_Lon.Size = New System.Drawing.Size(140, 20)
        Me.Txt_Lon.TabIndex = 1
        '
        'L_LonDec
        '
        Me.L_LonDec.Location = New System.Drawing.Point(255, 45)
        Me.L_LonDec.Name = "L_LonDec"
        Me.L_LonDec.Size = New System.Drawing.Size(110, 20)
        '
        'L_LonDms
        '
        Me.L_LonDms.Location = New System.Drawing.Point(370, 45)
        Me.L_LonDms.Name = "L_LonDms"
        Me.L_LonDms.Size = New System.Drawing.Size(120, 20)
        '
        'L_LonMil
        '
        Me.L_LonMil.Location = New System.Drawing.Point(495, 45)
        Me.L_LonMil.Name = "L_LonMil"
        Me.L_LonMil.Size = New System.Drawing.Size(110, 20)
        '
        'Cmd_Close
        '
        Me.Cmd_Close.CausesValidation = False
        Me.Cmd_Close.Location = New System.Drawing.Point(516, 78)
        Me.Cmd_Close.Name = "Cmd_Close"
        Me.Cmd_Close.Size = New System.Drawing.Size(89, 27)
        Me.Cmd_Close.TabIndex = 2
        Me.Cmd_Close.Text = "Close"
        Me.Cmd_Close.UseVisualStyleBackColor = True
        '
        'Frm_CLL1
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.Cmd_Close
        Me.ClientSize = New System.Drawing.Size(620, 117)
        Me.Controls.Add(Me.L_Lat)
        Me.Controls.Add(Me.Txt_Lat)
        Me.Controls.Add(Me.L_LatDec)
        Me.Controls.Add(Me.L_LatDms)
        Me.Controls.Add(Me.L_LatMil)
        Me.Controls.Add(Me.L_Lon)
        Me.Controls.Add(Me.Txt_Lon)
        Me.Controls.Add(Me.L_LonDec)
        Me.Controls.Add(Me.L_LonDms)
        Me.Controls.Add(Me.L_LonMil)
        Me.Controls.Add(Me.Cmd_Close)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "Frm_CLL1"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Frm_CLL1"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents L_Lat As System.Windows.Forms.Label
    Friend WithEvents Txt_Lat As System.Windows.Forms.TextBox
    Friend WithEvents L_LatDec As System.Windows.Forms.Label
    Friend WithEvents L_LatDms As System.Windows.Forms.Label
    Friend WithEvents L_LatMil As System.Windows.Forms.Label
    Friend WithEvents L_Lon As System.Windows.Forms.Label
    Friend WithEvents Txt_Lon As System.Windows.Forms.TextBox
    Friend WithEvents L_LonDec As System.Windows.Forms.Label
    Friend WithEvents L_LonDms As System.Windows.Forms.Label
    Friend WithEvents L_LonMil As System.Windows.Forms.Label
    Friend WithEvents Cmd_Close As System.Windows.Forms.Button
End Class
