' Options dialog for which element types are generated, editing a working value Gl_Tmp_Api rather
' than Gl_Api directly. Load sets Gl_FlCancel_Frm_Api to 1, assigns Gl_Api to Gl_Tmp_Api and shows
' its seven flags in checkboxes. Each checkbox writes its state back into Gl_Tmp_Api. Only OK
' clears the cancel flag, assigns Gl_Tmp_Api to Gl_Api and writes the parameters; Cancel just
' closes.
Option Strict Off
Option Explicit On

Imports System.Math
Imports System.Drawing
Imports System.Drawing.Drawing2D

Imports Microsoft.VisualBasic

Public Class Frm_Api
    Inherits System.Windows.Forms.Form

    Private Sub Frm_Api_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        '----------------------------------------------------
        '                Chargement de la fenêtre

        Pinit.Pinit_AffLang_Frm_Api()

        ''Choix des options

        VARIABLE.Gl_FlCancel_Frm_Api = 1

        ' The checkboxes are filled only after this assignment, so they show the current settings.
        Gl_Tmp_Api = Gl_Api

        ' Setting Checked raises CheckedChanged, which writes the same value back into Gl_Tmp_Api,
        ' so loading leaves it unchanged.
        Api_Chk_Gen_Objets.Checked = Gl_Tmp_Api.Chk_Gen_Objets
        Api_Chk_Gen_Planeur.Checked = Gl_Tmp_Api.Chk_Gen_Planeur
        Api_Chk_Gen_Piste.Checked = Gl_Tmp_Api.Chk_Gen_Piste
        Api_Chk_Gen_Park.Checked = Gl_Tmp_Api.Chk_Gen_Park
        Api_Chk_Gen_Lignes.Checked = Gl_Tmp_Api.Chk_Gen_Lignes
        Api_Chk_Gen_TextureSol.Checked = Gl_Tmp_Api.Chk_Gen_TextureSol
        Api_Chk_Gen_Foret.Checked = Gl_Tmp_Api.Chk_Gen_Foret


        ' Cleared only after all checkboxes are set, at the end of loading.
        Gl_blInhibite_Click_LoadFrm = False


    End Sub

    Private Sub Cmd_Cancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cmd_Cancel.Click

        Me.Close()

    End Sub

    Private Sub Cmd_Help_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cmd_Help.Click

        Help.ShowHelp(Me, Base_Help)

    End Sub


#Region " Generation "

    Private Sub Api_Chk_Gen_Objets_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Api_Chk_Gen_Objets.CheckedChanged
        ' Each handler mirrors one checkbox into the matching Gl_Tmp_Api field; nothing reaches
        ' Gl_Api until OK.
        Gl_Tmp_Api.Chk_Gen_Objets = Api_Chk_Gen_Objets.Checked
    End Sub

    Private Sub Api_Chk_Gen_Planeur_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Api_Chk_Gen_Planeur.CheckedChanged
        Gl_Tmp_Api.Chk_Gen_Planeur = Api_Chk_Gen_Planeur.Checked
    End Sub


    Private Sub Api_Chk_Gen_Park_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Api_Chk_Gen_Park.CheckedChanged
        Gl_Tmp_Api.Chk_Gen_Park = Api_Chk_Gen_Park.Checked
    End Sub

    Private Sub Api_Chk_Gen_Piste_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Api_Chk_Gen_Piste.CheckedChanged
        Gl_Tmp_Api.Chk_Gen_Piste = Api_Chk_Gen_Piste.Checked
    End Sub

    Private Sub Api_Chk_Gen_Lignes_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Api_Chk_Gen_Lignes.CheckedChanged
        Gl_Tmp_Api.Chk_Gen_Lignes = Api_Chk_Gen_Lignes.Checked
    End Sub

    Private Sub Api_Chk_Gen_TextureSol_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Api_Chk_Gen_TextureSol.CheckedChanged
        Gl_Tmp_Api.Chk_Gen_TextureSol = Api_Chk_Gen_TextureSol.Checked
    End Sub

    Private Sub Api_Chk_Gen_Foret_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Api_Chk_Gen_Foret.CheckedChanged
        Gl_Tmp_Api.Chk_Gen_Foret = Api_Chk_Gen_Foret.Checked
    End Sub

    Private Sub Cmd_OK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cmd_OK.Click
        ' Gl_FlCancel_Frm_Api stays 1 from Load unless OK is pressed, which records that the
        ' dialog was confirmed.
        Gl_FlCancel_Frm_Api = 0
        Gl_Api = Gl_Tmp_Api

        ' Parameters are written after Gl_Api receives the edited values.
        PInit_Write_Param_Api()

        Me.Close()
    End Sub


#End Region

End Class
