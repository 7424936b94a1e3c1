<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Frm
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

    Friend WithEvents MnuStrip As System.Windows.Forms.MenuStrip
    Friend WithEvents Mnu_File As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Mnu_File_New As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Mnu_File_Open As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Mnu_Param As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Mnu_Tools As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Mnu_File_Enreg As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Mnu_File_Enreg_Sous As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Mnu_File_Close As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents Mnu_File_Prec1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Mnu_File_Prec2 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Mnu_File_Prec3 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Mnu_File_Prec4 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents Mnu_File_Quit As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Mnu_Param_File As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Mnu_Param_Gene As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Mnu_Reinit As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Mnu_Tool_CvLL As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStrip1 As System.Windows.Forms.ToolStrip
    Friend WithEvents Cmd_New As System.Windows.Forms.ToolStripButton
    Friend WithEvents Cmd_Save As System.Windows.Forms.ToolStripButton
    Friend WithEvents Cmd_AffBmp As System.Windows.Forms.ToolStripButton
    Friend WithEvents Cmd_ZPlus As System.Windows.Forms.ToolStripButton
    Friend WithEvents Cmd_ZMoins As System.Windows.Forms.ToolStripButton
    Friend WithEvents Cmd_API As System.Windows.Forms.ToolStripButton
    Friend WithEvents Cmd_Help As System.Windows.Forms.ToolStripButton
    Friend WithEvents Cmd_Saisie_Routes As System.Windows.Forms.ToolStripButton
    Friend WithEvents Cmd_New_Route As System.Windows.Forms.ToolStripButton
    Friend WithEvents Cmd_Sel_Route As System.Windows.Forms.ToolStripButton
    Friend WithEvents Cmd_Tabul As System.Windows.Forms.ToolStripButton
    Friend WithEvents Cmd_Sel_Pt_Route As System.Windows.Forms.ToolStripButton
    Friend WithEvents Cmd_Ins_Pt_Route As System.Windows.Forms.ToolStripButton
    Friend WithEvents Cmd_Extr_Pt_Route As System.Windows.Forms.ToolStripButton
    Friend WithEvents Cmd_CpeLig As System.Windows.Forms.ToolStripButton
    Friend WithEvents Cmd_DupLig As System.Windows.Forms.ToolStripButton
    Friend WithEvents Cmd_Sup_Route_Ou_Pt As System.Windows.Forms.ToolStripButton
    Friend WithEvents CMopen As System.Windows.Forms.OpenFileDialog
    Friend WithEvents CMsave As System.Windows.Forms.SaveFileDialog
    Friend WithEvents HelpFourn As System.Windows.Forms.HelpProvider
    Friend WithEvents L_MouseBmp As System.Windows.Forms.Label
    Friend WithEvents HScroll As System.Windows.Forms.HScrollBar
    Friend WithEvents VScroll As System.Windows.Forms.VScrollBar
    Friend WithEvents Pic As System.Windows.Forms.PictureBox
    Friend WithEvents Fram_Compile As System.Windows.Forms.GroupBox
    Friend WithEvents LCompileLibLWMVTP As System.Windows.Forms.Label
    Friend WithEvents LCompileNb As System.Windows.Forms.Label
    Friend WithEvents LCompile As System.Windows.Forms.Label
    Friend WithEvents Fram_creat_2500 As System.Windows.Forms.GroupBox
    Friend WithEvents LPourCent As System.Windows.Forms.Label
    Friend WithEvents LNbTex As System.Windows.Forms.Label
    Friend WithEvents LTex2500 As System.Windows.Forms.Label
    Friend WithEvents LCompileNom As System.Windows.Forms.Label
    Friend WithEvents Cmd_Saisie_Objet As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator3 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripSeparator2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents Cmd_New_Objet As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator5 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents Cmd_Sel_Objet As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator4 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripSeparator6 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents Cmd_Centre_Bmp As System.Windows.Forms.ToolStripButton
    Friend WithEvents L_Lat As System.Windows.Forms.Label
    Friend WithEvents L_Lon As System.Windows.Forms.Label
    Friend WithEvents L_LatDec As System.Windows.Forms.Label
    Friend WithEvents L_LonDec As System.Windows.Forms.Label
    Friend WithEvents L_PosX As System.Windows.Forms.Label
    Friend WithEvents L_PosY As System.Windows.Forms.Label

End Class
