''' <summary>
''' Lets the user switch the program language between French ("FR") and English ("US") and keep the
''' choice. Load records the starting value and ticks the matching radio button, each radio handler
''' updates the shared Gl_Ini_Language and relabels this form at once, Cancel puts the recorded
''' value back, and Ok writes the choice to the Base_ini file and relabels through
''' Pinit_AffLang_Frm.
''' </summary>
Public Class FrmG
    Private Lang_Origine As String


    Private Sub FrmG_FormClosing(ByVal sender As System.Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing

    End Sub
    Private Sub FrmG_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        ' Captured before any radio is ticked, because setting Checked below fires the
        ' CheckedChanged handlers, which overwrite Gl_Ini_Language, and Cancel depends on this
        ' saved value.
        Lang_Origine = Gl_Ini_Language

        ' Any value other than "US", including an empty one, selects French.
        If Gl_Ini_Language = "US" Then
            Opt_Anglais.Checked = True
        Else
            Opt_Fr.Checked = True

        End If
        Call Pinit.PInit_AffLang_FrmG()
    End Sub

    Private Sub Opt_Fr_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Opt_Fr.CheckedChanged
        ' Switching buttons fires both handlers, one for the unchecked radio and one for the
        ' checked radio, and each works out the same code, so their order does not matter.
        If Me.Opt_Fr.Checked = True Then
            Gl_Ini_Language = "FR"
        Else
            Gl_Ini_Language = "US"

        End If
        Call Pinit.PInit_AffLang_FrmG()

    End Sub

    Private Sub Opt_Anglais_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Opt_Anglais.CheckedChanged
        If Me.Opt_Anglais.Checked = True Then
            Gl_Ini_Language = "US"
        Else
            Gl_Ini_Language = "FR"

        End If
        Call Pinit.PInit_AffLang_FrmG()

    End Sub

    Private Sub Cmd_Cancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cmd_Cancel.Click
        ' Only the in-memory value is undone, and the ini file is left unchanged.
        Gl_Ini_Language = Lang_Origine
        Me.Close()

    End Sub

    Private Sub Cmd_Ok_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cmd_Ok.Click
        Dim Longueur As Integer
        Gl_Ini_Fl1Fois = 1
        ' Both keys go under section "AptCndrX", and Fl1Fois is set to 1 both in the global and in
        ' the file.
        Longueur = WritePrivateProfileString("AptCndrX", "Language", Gl_Ini_Language, Base_ini)
        Longueur = WritePrivateProfileString("AptCndrX", "Fl1Fois", "1", Base_ini)
        Call Pinit.Pinit_AffLang_Frm()
        Me.Close()


    End Sub
End Class
