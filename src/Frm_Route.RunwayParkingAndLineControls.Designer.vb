Partial Class Frm_Route
    Inherits System.Windows.Forms.Form

    Friend WithEvents Cmd_S_Park_Ok As System.Windows.Forms.Button
    Friend WithEvents Cmd_S_Park_Cancel As System.Windows.Forms.Button
    Friend WithEvents S_Park_Resolution As System.Windows.Forms.TextBox
    Friend WithEvents S_Park_Comments As System.Windows.Forms.TextBox
    Friend WithEvents S_Park_L_Comments As System.Windows.Forms.Label
    Friend WithEvents S_Park_L_Sizes As System.Windows.Forms.Label
    Friend WithEvents Cmd_S_Piste_Select As System.Windows.Forms.Button
    Friend WithEvents S_Piste_L_Texture As System.Windows.Forms.Label
    Friend WithEvents S_Piste_PicAffTex As System.Windows.Forms.PictureBox
    Friend WithEvents S_Piste_Dir As System.Windows.Forms.TextBox
    Friend WithEvents S_Piste_L_Dir As System.Windows.Forms.Label
    Friend WithEvents S_Piste_Largeur As System.Windows.Forms.TextBox
    Friend WithEvents S_Piste_L_Largeur As System.Windows.Forms.Label
    Friend WithEvents S_Piste_Longueur As System.Windows.Forms.TextBox
    Friend WithEvents S_Piste_L_Longueur As System.Windows.Forms.Label
    Friend WithEvents S_Piste_L_SNumTex As System.Windows.Forms.Label
    Friend WithEvents S_Piste_Comments As System.Windows.Forms.TextBox
    Friend WithEvents S_Piste_L_Comments As System.Windows.Forms.Label
    Friend WithEvents Cmd_S_Piste_Cancel As System.Windows.Forms.Button
    Friend WithEvents Cmd_S_Piste_OK As System.Windows.Forms.Button
    Friend WithEvents S_Piste_L_Dim_Ref As System.Windows.Forms.Label
    Friend WithEvents S_piste_Label_Dim_Ref As System.Windows.Forms.Label
    Friend WithEvents S_Piste_L_DimTex As System.Windows.Forms.Label
    Friend WithEvents Cmd_S_ligne_Cancel As System.Windows.Forms.Button
    Friend WithEvents Cmd_S_Ligne_OK As System.Windows.Forms.Button
    Friend WithEvents S_Ligne_L_Comments As System.Windows.Forms.Label
    Friend WithEvents S_Ligne_Comments As System.Windows.Forms.TextBox
    Friend WithEvents PictureBox4 As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBox3 As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBox2 As System.Windows.Forms.PictureBox
    Friend WithEvents S_Ligne_Opt_Plain_DY As System.Windows.Forms.RadioButton
    Friend WithEvents S_Ligne_Opt_Plain_Y As System.Windows.Forms.RadioButton
    Friend WithEvents S_Ligne_Opt_Plain_W As System.Windows.Forms.RadioButton
    Friend WithEvents S_Ligne_Opt_Dot_Y As System.Windows.Forms.RadioButton
    Friend WithEvents S_Ligne_Opt_Dot_W As System.Windows.Forms.RadioButton
    Friend WithEvents PictureBox6 As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBox5 As System.Windows.Forms.PictureBox
    Friend WithEvents S_Park_Rotation As System.Windows.Forms.TextBox
    Friend WithEvents S_Park_L_Rotation As System.Windows.Forms.Label
    Friend WithEvents S_TextureSol_Coeff As System.Windows.Forms.TextBox
    Friend WithEvents S_TextureSol_L_Coeff As System.Windows.Forms.Label
    Friend WithEvents S_Texture_LCoeffMax As System.Windows.Forms.Label
    Friend WithEvents S_Planeur_L_Type_Surface As System.Windows.Forms.GroupBox
End Class
