' Event handlers of the main form Frm for window resizing, object-entry buttons and the File and
' Tools menus, all working through global state from VARIABLE. Resizing rebuilds the two
' off-screen bitmaps and the Graphics drawn on them at the size of Pic's client area, then
' rescrolls and redraws. The object buttons clear the multi-object table and detail flags, then
' set the global mode flags that the drawing code reads. The file handlers save, reinitialise or
' close the loaded project, gated by Gl_FlProCharge. Nearly every handler returns at once while
' Gl_Inhibe_Api is 1.
Option Strict Off
Option Explicit On

Imports System.Math
Imports System.Drawing
Imports System.Drawing.Drawing2D
Imports System.Windows.Forms.Cursors
Imports Microsoft.VisualBasic

Imports AptCndrX.VARIABLE

Partial Public Class Frm
    Inherits System.Windows.Forms.Form

#Region "Declarations"
#End Region

#Region "ControlsEvents"
    Private Sub Frm_SizeChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.SizeChanged
        'Redimentionnement de l'écran : On redimensionne les bitmaps

        'Redimensionnement de la taille de la form
        Dim lRect As Rectangle

        ' Close sets Sais_InhibitMove_Termine to 0, so a resize with no project loaded skips the
        ' whole bitmap rebuild.
        If Sais_InhibitMove_Termine = 0 Then Exit Sub

        lRect = Pic.ClientRectangle
        'Attention lors du Dispose des bitmaps ->Sizechanged avec Height et width = 0
        If lRect.Height = 0 Or Pic.ClientRectangle.Width = 0 Then Exit Sub

        PInit_PlacerCtrlsSurFrm()

        ' The Graphics is disposed before the bitmap it draws on, and the old bitmaps are released
        ' before being replaced, so each resize frees the previous set.
        If Gl_Graphics_Bitmap_PicMod IsNot Nothing Then Gl_Graphics_Bitmap_PicMod.Dispose()
        If Gl_Bitmap_PicOr IsNot Nothing Then Gl_Bitmap_PicOr.Dispose()
        If Gl_Bitmap_PicMod IsNot Nothing Then Gl_Bitmap_PicMod.Dispose()

        ' Both bitmaps match the client area exactly: an 800x600 Pic gives an 800x600 24bpp PicOr
        ' and an 800x600 32bpp PicMod.
        Gl_Bitmap_PicOr = New Bitmap(Pic.ClientRectangle.Width, Pic.ClientRectangle.Height, Imaging.PixelFormat.Format24bppRgb)
        Gl_Bitmap_PicMod = New Bitmap(Pic.ClientRectangle.Width, Pic.ClientRectangle.Height, Imaging.PixelFormat.Format32bppRgb)

        ' The Graphics must be recreated because the previous one was disposed and was tied to the
        ' discarded PicMod.
        Gl_Graphics_Bitmap_PicMod = Graphics.FromImage(Gl_Bitmap_PicMod)

        ' Scrolling and redrawing run only after the new bitmaps exist, since they draw into them.
        PSais_ResizeScroll()
        psais_aff_tout()

        Pic.Focus()

    End Sub

    Private Sub Cmd_Centre_Bmp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cmd_Centre_Bmp.Click

        If Gl_Inhibe_Api = 1 Then Exit Sub

        ' The click only raises Gl_FlTrtCentreBmp; nothing in this handler centres the bitmap
        ' itself.
        Gl_FlTrtCentreBmp = 1

    End Sub

    Private Sub Cmd_Saisie_Objet_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cmd_Saisie_Objet.Click
        'gestion du clic sur le bouton de saisie d'objet

        If Gl_Inhibe_Api = 1 Then Exit Sub

        PCmd_Saisie_Objet()

    End Sub

    Private Sub Cmd_New_Objet_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cmd_New_Objet.Click

        If Gl_Inhibe_Api = 1 Then Exit Sub

        ' Entering a new object starts from an empty multi-object table and cleared detail flags,
        ' with double-click selection turned off.
        PSais_VideTable_ObjMult()
        PSais_RAZflagsDetail_Objet()

        'Flags en saisie d'objet
        Gl_FlNewObjet = 1

        'Raz sélection d'objet
        Sais_FlWaitingDbleClick = 0

        'bug de non déselction des cellules de la table des objets
        psais_aff_tout()

        Pic.Focus()

    End Sub

    Private Sub Cmd_Sel_Objet_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cmd_Sel_Objet.Click

        If Gl_Inhibe_Api = 1 Then Exit Sub


        ' Selection mode differs from new-object mode by setting Sais_FlWaitingDbleClick to 1 and
        ' clearing Gl_Obj_Fl_Encours; the redraw before and after the flags change refreshes the
        ' display for both states.
        PSais_VideTable_ObjMult()
        PSais_RAZflagsDetail_Objet()

        'Flag en saisie d'objet
        psais_aff_tout()

        Gl_FlSelObjet = 1

        'restore index objet
        Gl_Obj_Fl_Encours = 0

        Sais_FlWaitingDbleClick = 1

        psais_aff_tout()

        Pic.Focus()

    End Sub

    Private Sub Mnu_File_New_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Mnu_File_New.Click

        ' The menu item reuses the New button handler, passing Nothing for sender and arguments.
        Cmd_New_Click(Nothing, Nothing)

    End Sub

    Private Sub Mnu_Tool_CvLL_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Mnu_Tool_CvLL.Click

        'Outils/convertisseur lat lon

        If Gl_Inhibe_Api = 1 Then Exit Sub

        Frm_CLL1.ShowDialog()

    End Sub

    Private Sub Mnu_Reinit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Mnu_Reinit.Click

        Dim lRepBox1 As Integer

        If Gl_Inhibe_Api = 1 Then Exit Sub

        ' Reinitialising does nothing when no project is loaded.
        If Gl_FlProCharge = 0 Then Exit Sub

        lRepBox1 = MsgBox(Sys_Lang("Err0014") + " " + UCase(Gl_Pro_NomProjet) + " ?", MsgBoxStyle.YesNo, "AptCndrX")

        ' Only an explicit No aborts; Yes continues into the full reset.
        If lRepBox1 = MsgBoxResult.No Then Exit Sub

        ' The reset empties the tables and flags, re-enables menus and buttons for a loaded file,
        ' clears situation flags once more, then returns to route entry and redraws.
        PSais_Reinit_Sur_Change_Cmd()

        Pic.Cursor = Cursors.Cross

        PSais_Vide_TablesMult()

        PSais_Init_Flags()
        PSais_RazFlSituation()

        PSais_Init_Tables()
        PSais_VideTable_ObjMult()

        PInit_EnabledMnuButton_Sais_ChrgtFilFait()

        PSais_RazFlSituation()

        Pcmd_Saisie_Routes()

        psais_aff_tout()


        Cursor.Current = Cursors.Default

    End Sub

    Private Sub Cmd_Save_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cmd_Save.Click

        If Gl_Inhibe_Api = 1 Then Exit Sub

        ' Mode 0 with an empty name saves under the current project; Save As uses mode 1 with the
        ' chosen file name.
        PInit_Save(0, "")

        Pic.Focus()
    End Sub

    Private Sub Mnu_File_Close_Click(ByVal sender As System.Object, ByVal eventSender As System.EventArgs) Handles Mnu_File_Close.Click

        Dim lRepBox1 As Integer
        Dim lGraph As Graphics

        If Gl_Inhibe_Api = 1 Then Exit Sub

        ' With a project loaded, Cancel aborts the close, Yes saves first, and No discards; both
        ' Yes and No then reset all situations.
        If Gl_FlProCharge <> 0 Then

            lRepBox1 = MsgBox(Sys_Lang("Err0013") + " " + UCase(Gl_Pro_NomProjet) + " ?", MsgBoxStyle.YesNoCancel, "AptCndrX")

            If lRepBox1 = MsgBoxResult.Cancel Then Exit Sub

            If lRepBox1 = MsgBoxResult.Yes Then PInit_Save(0, "")

            PSais_Reinit_AllSituations()

        End If

        ' A temporary Graphics blanks the visible Pic with its background colour and is disposed
        ' straight after.
        lGraph = Pic.CreateGraphics()
        lGraph.Clear(Pic.BackColor)
        lGraph.Dispose()

        L_MouseBmp.Text = ""
        L_Lat.Text = ""
        L_Lon.Text = ""
        L_LatDec.Text = ""
        L_LonDec.Text = ""

        L_PosX.Text = ""
        L_PosY.Text = ""

        PInit_RazPicButtonMnu()

        Text = "AptCndrX V5.0.0 13/03/2010"

        ' Clearing these flags marks no project as loaded and makes later resizes skip the bitmap
        ' rebuild.
        Gl_FlProCharge = 0
        Sais_InhibitMove_Termine = 0

        Pic.Cursor = Cursors.Cross

    End Sub

    Private Sub Mnu_File_Enreg_Sous_Click(ByVal sender As System.Object, ByVal eventSender As System.EventArgs) Handles Mnu_File_Enreg_Sous.Click

        Dim lPath As String = ""
        Dim lName As String = ""
        Dim lFl_Degrade As Byte = 0

        If Gl_Inhibe_Api = 1 Then Exit Sub

        ' Only the "US" language gets the English title; any other value gets the French one.
        If Gl_Ini_Language = "US" Then

            CMsave.Title = "Project : Save as ..."

        Else

            CMsave.Title = "Projet : Enregistrer sous ..."

        End If

        ' lPath and lName, after S_DegDirFic is called with the project name, seed the dialog's
        ' starting folder and file name.
        S_DegDirFic(Gl_Pro_NomProjet, lPath, lName, lFl_Degrade)

        CMsave.InitialDirectory = lPath
        CMsave.FileName = lName

        'Define filter extension
        CMsave.Filter = "AptCndrX (*.CDX)|*.CDX"
        CMsave.FilterIndex = 1

        ' Only OK saves and adds the chosen file to the file menu; any other result leaves
        ' everything unchanged.
        If CMsave.ShowDialog() = Windows.Forms.DialogResult.OK Then

            PInit_Save(1, CMsave.FileName)
            PInit_Maj_MnuFiles(CMsave.FileName, 1)

        End If

    End Sub

    Private Sub Mnu_File_Enreg_Click(ByVal sender As System.Object, ByVal eventSender As System.EventArgs) Handles Mnu_File_Enreg.Click

        If Gl_Inhibe_Api = 1 Then Exit Sub
        PInit_Save(0, "")

    End Sub

    Private Sub Mnu_File_Quit_Click(ByVal sender As System.Object, ByVal eventSender As System.EventArgs) Handles Mnu_File_Quit.Click

        If Gl_Inhibe_Api = 1 Then Exit Sub
        ' Quitting goes through the normal form Close, so the form's closing events still run.
        Me.Close()

    End Sub

#End Region

End Class
