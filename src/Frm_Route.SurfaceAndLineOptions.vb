' Copies the surface and line options chosen on the route form into the temporary global records
' Gl_tmp_S_Planeur, Gl_tmp_S_Piste and Gl_tmp_S_Ligne. Each radio handler writes only when its own
' button becomes checked, since unchecking the previous button fires CheckedChanged too, so the
' newly selected button decides the value. The surface handlers do nothing while Gl_Trt_Click_Init
' is 1, so ticking buttons from code does not overwrite the record. The line handlers have no such
' check and update Gl_tmp_S_Ligne even during such ticking.
Partial Public Class Frm_Route
    Inherits System.Windows.Forms.Form

    Private Sub S_Planeur_Opt_Gazon_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles S_Planeur_Opt_Gazon.CheckedChanged
        ' A value of 1 means the buttons are being set from code, not clicked, so the stored
        ' surface is left as it is.
        If Gl_Trt_Click_Init = 1 Then Exit Sub
        If Me.S_Planeur_Opt_Gazon.Checked = True Then
            Gl_tmp_S_Planeur.Type_Surface = E_Type_Surface.Gazon
        End If
    End Sub

    Private Sub S_Piste_Opt_Prairie_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles S_Piste_Opt_Prairie.CheckedChanged
        If Gl_Trt_Click_Init = 1 Then Exit Sub
        If Me.S_Piste_Opt_Prairie.Checked = True Then
            Gl_tmp_S_Piste.Type_Surface = E_Type_Surface.Prairie
        End If
    End Sub


    Private Sub S_Piste_Opt_Asphalte_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles S_Piste_Opt_Asphalte.CheckedChanged
        If Gl_Trt_Click_Init = 1 Then Exit Sub
        If Me.S_Piste_Opt_Asphalte.Checked = True Then
            Gl_tmp_S_Piste.Type_Surface = E_Type_Surface.Asphalte
        End If
    End Sub


    Private Sub S_Piste_Opt_Gazon_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles S_Piste_Opt_Gazon.CheckedChanged
        If Gl_Trt_Click_Init = 1 Then Exit Sub
        If Me.S_Piste_Opt_Gazon.Checked = True Then
            Gl_tmp_S_Piste.Type_Surface = E_Type_Surface.Gazon
        End If
    End Sub

    ''' <summary>
    ''' Both ticking and unticking are copied, so the record always matches the box.
    ''' </summary>
    Private Sub S_Ligne_Chk_Ferme_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles S_Ligne_Chk_Ferme.CheckedChanged
        Gl_tmp_S_Ligne.Chk_Ferme = Me.S_Ligne_Chk_Ferme.Checked
    End Sub

    Private Sub S_Ligne_Opt_5_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles S_Ligne_Opt_5.CheckedChanged
        ' Opt_Type takes 5, 6, 7 or 8, the number in the checked button's name, for example 7 when
        ' S_Ligne_Opt_7 is ticked.
        If Me.S_Ligne_Opt_5.Checked = True Then
            Gl_tmp_S_Ligne.Opt_Type = 5
        End If
    End Sub

    Private Sub S_Ligne_Opt_6_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles S_Ligne_Opt_6.CheckedChanged
        If Me.S_Ligne_Opt_6.Checked = True Then
            Gl_tmp_S_Ligne.Opt_Type = 6
        End If
    End Sub

    Private Sub S_Ligne_Opt_7_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles S_Ligne_Opt_7.CheckedChanged
        If Me.S_Ligne_Opt_7.Checked = True Then
            Gl_tmp_S_Ligne.Opt_Type = 7
        End If
    End Sub

    Private Sub S_Ligne_Opt_8_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles S_Ligne_Opt_8.CheckedChanged
        If Me.S_Ligne_Opt_8.Checked = True Then
            Gl_tmp_S_Ligne.Opt_Type = 8
        End If
    End Sub

End Class
