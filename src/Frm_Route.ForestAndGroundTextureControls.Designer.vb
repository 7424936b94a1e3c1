Partial Class Frm_Route
    Inherits System.Windows.Forms.Form
#Region "Code généré par le Concepteur Windows Form "
    Friend WithEvents Opt_S_textureSol_Transp_160 As System.Windows.Forms.RadioButton
    Friend WithEvents Opt_S_textureSol_Transp_128 As System.Windows.Forms.RadioButton
    Friend WithEvents Opt_S_textureSol_Transp_96 As System.Windows.Forms.RadioButton
    Friend WithEvents Opt_S_textureSol_Transp_64 As System.Windows.Forms.RadioButton
    Friend WithEvents Opt_S_textureSol_Transp_256 As System.Windows.Forms.RadioButton
    Friend WithEvents Opt_S_textureSol_Transp_224 As System.Windows.Forms.RadioButton
    Friend WithEvents S_TextureSol_L_DimTex As System.Windows.Forms.Label
    Friend WithEvents S_TextureSol_L_DimImage As System.Windows.Forms.Label
    Friend WithEvents S_TextureSol_L_Background As System.Windows.Forms.Label
    Friend WithEvents Cmd_S_TextureSol_Cancel As System.Windows.Forms.Button
    Friend WithEvents Cmd_S_TextureSol_Ok As System.Windows.Forms.Button
    Friend WithEvents S_TextureSol_DimTexture As System.Windows.Forms.TextBox
    Friend WithEvents S_TextureSol_Comments As System.Windows.Forms.TextBox
    Friend WithEvents S_TextureSol_L_Comments As System.Windows.Forms.Label
    Friend WithEvents S_TextureSol_PicAffTex As System.Windows.Forms.PictureBox
    Friend WithEvents S_TextureSol_L_DimMaxPossible As System.Windows.Forms.Label
    Friend WithEvents S_Foret_Fram_Density As System.Windows.Forms.GroupBox
    Friend WithEvents S_Foret_Opt_Pop_Faible As System.Windows.Forms.RadioButton
    Friend WithEvents S_Foret_Opt_Pop_Moy As System.Windows.Forms.RadioButton
    Friend WithEvents S_Foret_Opt_Pop_Dense As System.Windows.Forms.RadioButton
    Friend WithEvents S_Foret_Fram_Repart As System.Windows.Forms.GroupBox
    Friend WithEvents S_Foret_Chk_Coniferes As System.Windows.Forms.CheckBox
    Friend WithEvents S_Foret_Chk_Feuillus As System.Windows.Forms.CheckBox
    Friend WithEvents S_Foret_L_Haut_Moy As System.Windows.Forms.Label
    Friend WithEvents S_Foret_Pc_Coniferes As System.Windows.Forms.TextBox
    Friend WithEvents S_Foret_Pc_Feuillus As System.Windows.Forms.TextBox
    Friend WithEvents S_Foret_L_PC As System.Windows.Forms.Label
    Friend WithEvents Cmd_S_Foret_Ok As System.Windows.Forms.Button
    Friend WithEvents Cmd_S_Foret_Cancel As System.Windows.Forms.Button
    Friend WithEvents S_Foret_Haut_Moy_Coniferes As System.Windows.Forms.TextBox
    Friend WithEvents S_Foret_Haut_Moy_Feuillus As System.Windows.Forms.TextBox
    Friend WithEvents S_Foret_L_Haut_Feuillus_Std As System.Windows.Forms.Label
    Friend WithEvents S_Foret_L_Haut_Coniferes_Std As System.Windows.Forms.Label
    Friend WithEvents S_Foret_Comments As System.Windows.Forms.TextBox
    Friend WithEvents S_Foret_L_Comments As System.Windows.Forms.Label
    Friend WithEvents S_Park_L_Texture As System.Windows.Forms.Label
    Friend WithEvents S_Park_Label_Texture As System.Windows.Forms.Label
    Friend WithEvents Cmd_S_Park_Texture As System.Windows.Forms.Button
    Friend WithEvents S_Park_L_Resolution As System.Windows.Forms.Label
    Friend WithEvents S_Park_Pic As System.Windows.Forms.PictureBox
#End Region
End Class
