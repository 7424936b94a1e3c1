' Event handlers for the route dialog edit four kinds of item: object, ground texture, forest and
' park zone, each held in its own temporary record Gl_tmp_S_*. Numeric text boxes select their
' content on entry, commit a trimmed, range-checked value to the record on Validating or on the
' Enter key, and restore the stored value on Escape; bad input shows error 1 and cancels the focus
' change. Radio buttons write their fixed value only when checked and only while Gl_Trt_Click_Init
' is not 1. An OK button runs whole-record checks where there are any, copies the record into
' Gl_TypeObjet and the matching Gl_S_* and Gl_ini_Last_* globals, calls
' PInit_Last_Updated_Write_Rt, sets Gl_Frm_Route_Cancel to 0 and closes; the Cancel buttons only
' close. Changing the ground texture size also recentres its rectangle and redraws it over the map
' preview.
Option Strict Off
Option Explicit On

Partial Public Class Frm_Route
    Inherits System.Windows.Forms.Form

#Region "Objet"
    ''' <summary>
    ''' CoeffDim accepts numbers from 0 to 25 inclusive. Anything else, including empty text, which
    ''' IsNumeric rejects, shows error 1 and cancels, so focus stays in the box and the record keeps
    ''' its previous value.
    ''' </summary>
    Private Sub S_Objet_CoeffDim_Validating(ByVal sender As System.Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles S_Objet_CoeffDim.Validating

        ' Trimming writes back to the box, so the user sees the normalized text and the parsing
        ' below ignores surrounding spaces.
        S_Objet_CoeffDim.Text = Trim(S_Objet_CoeffDim.Text)

        If IsNumeric(S_Objet_CoeffDim.Text) Then
            If PVal(S_Objet_CoeffDim.Text) >= 0 _
                        And PVal(S_Objet_CoeffDim.Text) <= 25 Then
                Gl_tmp_S_Objet.CoeffDim = PVal(S_Objet_CoeffDim.Text)
                Exit Sub
            End If

        End If

        ' Reached only when a check fails, because the success path leaves by Exit Sub;
        ' AffErreur's result is kept in Gl_ResFicerr.
        Gl_ResFicerr = AffErreur(1)
        e.Cancel = True

    End Sub
    ''' <summary>
    ''' Selecting the whole text on entry lets a typed value replace the old one instead of being
    ''' inserted into it.
    ''' </summary>
    Private Sub S_Objet_Rotation_Enter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles S_Objet_Rotation.Enter

        S_Objet_Rotation.SelectionStart = 0
        S_Objet_Rotation.SelectionLength = Len(S_Objet_Rotation.Text)

    End Sub
    ''' <summary>
    ''' Enter commits the typed value without leaving the box, and Escape abandons the edit.
    ''' </summary>
    Private Sub S_Objet_Rotation_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles S_Objet_Rotation.KeyDown
        Dim KeyCode As Integer = e.KeyCode

        If KeyCode = System.Windows.Forms.Keys.Enter Then
            ' A fresh CancelEventArgs is passed because the handler sets e.Cancel on failure; here
            ' that flag is discarded, so a bad value only shows the error and leaves the record
            ' unchanged.
            S_Objet_Rotation_Validating(Nothing, New System.ComponentModel.CancelEventArgs())
        ElseIf KeyCode = System.Windows.Forms.Keys.Escape Then
            ' Redisplays the last accepted value from the temporary record, discarding whatever
            ' was typed since.
            S_Objet_Rotation.Text = PTrim_CStr(Gl_tmp_S_Objet.Rotation)
        End If

    End Sub
    ''' <summary>
    ''' Rotation must lie strictly between -360 and 360: for example 359.5 and -90 pass, while 360
    ''' and -360 are refused.
    ''' </summary>
    Private Sub S_Objet_Rotation_Validating(ByVal sender As System.Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles S_Objet_Rotation.Validating

        S_Objet_Rotation.Text = Trim(S_Objet_Rotation.Text)

        If IsNumeric(S_Objet_Rotation.Text) Then
            If PVal(S_Objet_Rotation.Text) > -360 _
                        And PVal(S_Objet_Rotation.Text) < 360 Then
                Gl_tmp_S_Objet.Rotation = PVal(S_Objet_Rotation.Text)
                Exit Sub
            End If

        End If

        Gl_ResFicerr = AffErreur(1)
        e.Cancel = True

    End Sub
    Private Sub S_Objet_Altitude_Enter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles S_Objet_Altitude.Enter

        S_Objet_Altitude.SelectionStart = 0
        S_Objet_Altitude.SelectionLength = Len(S_Objet_Altitude.Text)

    End Sub
    Private Sub S_Objet_Altitude_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles S_Objet_Altitude.KeyDown
        Dim KeyCode As Integer = e.KeyCode

        If KeyCode = System.Windows.Forms.Keys.Enter Then
            S_Objet_Altitude_Validating(Nothing, New System.ComponentModel.CancelEventArgs())
        ElseIf KeyCode = System.Windows.Forms.Keys.Escape Then
            S_Objet_Altitude.Text = PTrim_CStr(Gl_tmp_S_Objet.Altitude)
        End If

    End Sub
    ''' <summary>
    ''' Altitude has no range check; any numeric text, including a negative one, is stored.
    ''' </summary>
    Private Sub S_Objet_Altitude_Validating(ByVal sender As System.Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles S_Objet_Altitude.Validating

        S_Objet_Altitude.Text = Trim(S_Objet_Altitude.Text)

        If IsNumeric(S_Objet_Altitude.Text) Then
            Gl_tmp_S_Objet.Altitude = PVal(S_Objet_Altitude.Text)
            Exit Sub
        End If

        Gl_ResFicerr = AffErreur(1)
        e.Cancel = True

    End Sub
    ''' <summary>
    ''' The checkbox state is copied into the record on every click; no OK-time check depends on it.
    ''' </summary>
    Private Sub S_Objet_Chk_AffDetail_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles S_Objet_Chk_AffDetail.Click

        Gl_tmp_S_Objet.Chk_AffDetail = S_Objet_Chk_AffDetail.Checked

    End Sub
    Private Sub S_Objet_Comments_Enter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles S_Objet_Comments.Enter

        S_Objet_Comments.SelectionStart = 0
        S_Objet_Comments.SelectionLength = Len(S_Objet_Comments.Text)

    End Sub
    Private Sub S_Objet_Comments_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles S_Objet_Comments.KeyDown
        Dim KeyCode As Integer = e.KeyCode

        If KeyCode = System.Windows.Forms.Keys.Enter Then
            ' Passing Nothing for e works here because the comments Validating handler never reads
            ' its arguments.
            S_Objet_Comments_Validating(Nothing, Nothing)
        ElseIf KeyCode = System.Windows.Forms.Keys.Escape Then
            S_Objet_Comments.Text = Gl_tmp_S_Objet.Comments
        End If

    End Sub
    ''' <summary>
    ''' Comments are free text: they are trimmed and stored without any check, so this validation
    ''' never cancels.
    ''' </summary>
    Private Sub S_Objet_Comments_Validating(ByVal sender As System.Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles S_Objet_Comments.Validating

        S_Objet_Comments.Text = Trim(S_Objet_Comments.Text)

        Gl_tmp_S_Objet.Comments = S_Objet_Comments.Text

    End Sub
    ''' <summary>
    ''' Commits the object record; there is no whole-record check, since each field was checked as
    ''' it was entered.
    ''' </summary>
    Private Sub Cmd_S_Objet_Ok_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cmd_S_Objet_Ok.Click
        Dim is_Last_Type As Byte

        ' Keeps the previous last-used type so it can be put back after the write below.
        is_Last_Type = Gl_ini_Last_TypeObjet

        Gl_TypeObjet = TypeObjet.E_Objet
        Gl_S_Objet = Gl_tmp_S_Objet

        ' The write call sees E_Objet and the new object settings as last-used values. Afterwards
        ' the last-type global gets its earlier value back, while Gl_ini_Last_S_Objet keeps the
        ' new settings.
        Gl_ini_Last_TypeObjet = Gl_TypeObjet
        Gl_ini_Last_S_Objet = Gl_tmp_S_Objet
        PInit_Last_Updated_Write_Rt()
        Gl_ini_Last_TypeObjet = is_Last_Type

        ' Zero tells the code that opened the form that the edit was accepted; the Cancel handlers
        ' close without setting it.
        Gl_Frm_Route_Cancel = 0
        Close()

    End Sub
#End Region


#Region "TextureSol"
    ''' <summary>
    ''' Each transparency button writes one fixed level. CheckedChanged fires both on the button
    ''' losing the check and on the one gaining it, so the Checked test lets only the new selection
    ''' write. The Gl_Trt_Click_Init guard stops buttons set from code while the flag is 1 from
    ''' overwriting the record.
    ''' </summary>
    Private Sub Opt_S_textureSol_Transp_0_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Opt_S_textureSol_Transp_0.CheckedChanged
        If Gl_Trt_Click_Init = 1 Then Exit Sub

        If Opt_S_textureSol_Transp_0.Checked = True Then
            Gl_tmp_S_TextureSol.Transp = 0
        End If

    End Sub
    Private Sub Opt_S_textureSol_Transp_64_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Opt_S_textureSol_Transp_64.CheckedChanged
        If Gl_Trt_Click_Init = 1 Then Exit Sub

        If Opt_S_textureSol_Transp_64.Checked = True Then
            Gl_tmp_S_TextureSol.Transp = 64
        End If

    End Sub
    Private Sub Opt_S_textureSol_Transp_96_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Opt_S_textureSol_Transp_96.CheckedChanged
        If Gl_Trt_Click_Init = 1 Then Exit Sub

        If Opt_S_textureSol_Transp_96.Checked = True Then
            Gl_tmp_S_TextureSol.Transp = 96
        End If

    End Sub
    Private Sub Opt_S_textureSol_Transp_128_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Opt_S_textureSol_Transp_128.CheckedChanged
        If Gl_Trt_Click_Init = 1 Then Exit Sub

        If Opt_S_textureSol_Transp_128.Checked = True Then
            Gl_tmp_S_TextureSol.Transp = 128
        End If

    End Sub
    Private Sub Opt_S_textureSol_Transp_160_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Opt_S_textureSol_Transp_160.CheckedChanged
        If Gl_Trt_Click_Init = 1 Then Exit Sub

        If Opt_S_textureSol_Transp_160.Checked = True Then
            Gl_tmp_S_TextureSol.Transp = 160
        End If

    End Sub
    Private Sub Opt_S_textureSol_Transp_192_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Opt_S_textureSol_Transp_192.CheckedChanged
        If Gl_Trt_Click_Init = 1 Then Exit Sub

        If Opt_S_textureSol_Transp_192.Checked = True Then
            Gl_tmp_S_TextureSol.Transp = 192
        End If

    End Sub
    Private Sub Opt_S_textureSol_Transp_224_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Opt_S_textureSol_Transp_224.CheckedChanged
        If Gl_Trt_Click_Init = 1 Then Exit Sub

        If Opt_S_textureSol_Transp_224.Checked = True Then
            Gl_tmp_S_TextureSol.Transp = 224
        End If

    End Sub
    ''' <summary>
    ''' Highest level offered; the eight buttons give 0, then 64 to 256 in steps of 32.
    ''' </summary>
    Private Sub Opt_S_textureSol_Transp_256_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Opt_S_textureSol_Transp_256.CheckedChanged
        If Gl_Trt_Click_Init = 1 Then Exit Sub

        If Opt_S_textureSol_Transp_256.Checked = True Then
            Gl_tmp_S_TextureSol.Transp = 256
        End If

    End Sub
    Private Sub S_TextureSol_DimTexture_Enter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles S_TextureSol_DimTexture.Enter

        S_TextureSol_DimTexture.SelectionStart = 0
        S_TextureSol_DimTexture.SelectionLength = Len(S_TextureSol_DimTexture.Text)

    End Sub
    Private Sub S_TextureSol_DimTexture_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles S_TextureSol_DimTexture.KeyDown
        Dim KeyCode As Integer = e.KeyCode

        If KeyCode = System.Windows.Forms.Keys.Enter Then
            S_TextureSol_DimTexture_Validating(Nothing, New System.ComponentModel.CancelEventArgs())
        ElseIf KeyCode = System.Windows.Forms.Keys.Escape Then
            S_TextureSol_DimTexture.Text = PTrim_CStr(Gl_tmp_S_TextureSol.DimTexture)
        End If

    End Sub
    ''' <summary>
    ''' Accepts only a whole-number size of 256, 512, 1024, 2048 or 4096 that does not exceed
    ''' DimResMaxTexture. On success it moves the preview rectangle before storing the size.
    ''' </summary>
    Private Sub S_TextureSol_DimTexture_Validating(ByVal sender As System.Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles S_TextureSol_DimTexture.Validating
        Dim DimTexture As Integer
        Dim wDimTexture As Double

        S_TextureSol_DimTexture.Text = Trim(S_TextureSol_DimTexture.Text)

        If Not IsNumeric(S_TextureSol_DimTexture.Text) Then GoTo Err

        wDimTexture = PVal(S_TextureSol_DimTexture.Text)
        DimTexture = Mth_PartEnt(wDimTexture)

        ' Mth_PartEnt gives a whole-number value, so any fraction makes the two differ: for
        ' example 512.5 against 512 goes to Err, while 512 passes.
        If Not wDimTexture = DimTexture Then GoTo Err

        ' Only these five sizes are allowed, so 300 or 8192 fall through to the generic error even
        ' though they are whole numbers.
        If Not (DimTexture = 256 Or _
                                DimTexture = 512 Or _
                                DimTexture = 1024 Or _
                                DimTexture = 2048 Or _
                                DimTexture = 4096) Then GoTo Err

        ' A valid size above DimResMaxTexture gets its own error, 12, instead of the generic input
        ' error.
        If DimTexture > DimResMaxTexture Then
            AffErreur(12)
            e.Cancel = True
            Exit Sub
        End If

        ' Runs before the new size is stored because it compares the old size with the new one and
        ' skips the work when they match. The same Coeff is passed as old and new, so only a size
        ' change moves the rectangle.
        S_TextureSol_Reaff_PicAffTex(Gl_tmp_S_TextureSol.DimTexture, DimTexture, Gl_tmp_S_TextureSol.Coeff, Gl_tmp_S_TextureSol.Coeff)

        Gl_tmp_S_TextureSol.DimTexture = DimTexture
        Exit Sub
Err:
        Gl_ResFicerr = AffErreur(1)
        e.Cancel = True

    End Sub
    Private Sub S_TextureSol_Comments_Enter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles S_TextureSol_Comments.Enter

        S_TextureSol_Comments.SelectionStart = 0
        S_TextureSol_Comments.SelectionLength = Len(S_TextureSol_Comments.Text)

    End Sub
    Private Sub S_TextureSol_Comments_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles S_TextureSol_Comments.KeyDown
        Dim KeyCode As Integer = e.KeyCode

        If KeyCode = System.Windows.Forms.Keys.Enter Then
            S_TextureSol_Comments_Validating(Nothing, Nothing)
        ElseIf KeyCode = System.Windows.Forms.Keys.Escape Then
            S_TextureSol_Comments.Text = Gl_tmp_S_TextureSol.Comments
        End If

    End Sub
    Private Sub S_TextureSol_Comments_Validating(ByVal sender As System.Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles S_TextureSol_Comments.Validating

        S_TextureSol_Comments.Text = Trim(S_TextureSol_Comments.Text)

        Gl_tmp_S_TextureSol.Comments = S_TextureSol_Comments.Text

    End Sub
    ''' <summary>
    ''' When Sais_FlNewRt is nonzero, the entry is refused if Sais_TbRt already holds a ground
    ''' texture, so that list never gets a second one through this button.
    ''' </summary>
    Private Sub Cmd_S_TextureSol_Ok_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cmd_S_TextureSol_Ok.Click
        Dim NumObjetEnCours As Integer

        If Sais_FlNewRt <> 0 Then
            If Sais_JMaxRt <> 0 Then
                ' Sais_TbRt is scanned from index 1 to Sais_JMaxRt. The first ground texture found
                ' shows error 13 and returns with nothing committed and the form still open.
                For NumObjetEnCours = 1 To Sais_JMaxRt
                    If Sais_TbRt(NumObjetEnCours).TypeObjet = TypeObjet.E_TextureSol Then
                        AffErreur(13)
                        Exit Sub
                    End If
                Next
            End If
        End If

        Gl_TypeObjet = TypeObjet.E_TextureSol
        Gl_S_TextureSol = Gl_tmp_S_TextureSol

        Gl_ini_Last_TypeObjet = Gl_TypeObjet
        Gl_ini_Last_S_TextureSol = Gl_tmp_S_TextureSol
        PInit_Last_Updated_Write_Rt()

        Gl_Frm_Route_Cancel = 0

        Close()

    End Sub
    ''' <summary>
    ''' Closes without copying the temporary record anywhere and without setting
    ''' Gl_Frm_Route_Cancel.
    ''' </summary>
    Private Sub Cmd_S_TextureSol_Cancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cmd_S_TextureSol_Cancel.Click
        Close()
    End Sub
    ''' <summary>
    ''' Rebuilds the ground-texture square at the new size around the centre of the current one,
    ''' stores its corners in Sais_Points_TextureSol, then repaints the preview: map background, a
    ''' white cross at the track centre and the blue square outline. The arguments are only read.
    ''' </summary>
    Private Sub S_TextureSol_Reaff_PicAffTex(ByRef Old_Dim As Integer, _
                                                                                        ByRef New_Dim As Integer, _
                                                                                        ByRef old_coeff As Double, _
                                                                                        ByRef new_coeff As Double)
        Dim XCenter As Double
        Dim YCenter As Double
        Dim New_xTexture1 As Double
        Dim New_xTexture2 As Double
        Dim New_yTexture1 As Double
        Dim New_yTexture2 As Double
        Dim Pp(4) As PointF

        ' Nothing changes when both size and coefficient are unchanged, so the preview is neither
        ' recomputed nor repainted.
        If Old_Dim = New_Dim And old_coeff = new_coeff Then Exit Sub

        ' The centre is taken from the two stored corners. For example, corners 0 and 510 give a
        ' centre of 255.
        XCenter = Mth_PartEnt((Sais_Points_TextureSol(0).X + Sais_Points_TextureSol(1).X) / 2)
        New_xTexture1 = XCenter - New_Dim * new_coeff / 2 + 1
        YCenter = Mth_PartEnt((Sais_Points_TextureSol(0).Y + Sais_Points_TextureSol(1).Y) / 2)
        New_yTexture1 = YCenter - New_Dim * new_coeff / 2 + 1
        ' Negative starts are clamped to 0, which pushes the square off-centre instead of letting
        ' it leave the map. Example: centre 255, size 1024, coeff 1 gives 255 - 512 + 1 = -256,
        ' clamped to 0.
        If New_xTexture1 < 0 Then
            New_xTexture1 = 0
        End If
        If New_yTexture1 < 0 Then
            New_yTexture1 = 0
        End If
        ' The far corner lies New_Dim * new_coeff - 1 past the first, so the square spans exactly
        ' New_Dim * new_coeff units. In the example above, 0 + 1024 - 1 = 1023; with size 256
        ' instead, x1 = 128 and x2 = 383.
        New_xTexture2 = New_xTexture1 + New_Dim * new_coeff - 1
        New_yTexture2 = New_yTexture1 + New_Dim * new_coeff - 1


        ' Writing the corners back means the next call centres on this new square.
        Sais_Points_TextureSol(0).X = New_xTexture1
        Sais_Points_TextureSol(0).Y = New_yTexture1
        Sais_Points_TextureSol(1).X = New_xTexture2
        Sais_Points_TextureSol(1).Y = New_yTexture2

        ' Five points, with the last equal to the first, let DrawLines close the outline. Every
        ' point is scaled by wCoeffReduc from map units to preview units.
        Pp(0).X = New_xTexture1 * wCoeffReduc
        Pp(0).Y = New_yTexture1 * wCoeffReduc
        Pp(1).X = New_xTexture1 * wCoeffReduc
        Pp(1).Y = New_yTexture2 * wCoeffReduc
        Pp(2).X = New_xTexture2 * wCoeffReduc
        Pp(2).Y = New_yTexture2 * wCoeffReduc
        Pp(3).X = New_xTexture2 * wCoeffReduc
        Pp(3).Y = New_yTexture1 * wCoeffReduc
        Pp(4).X = New_xTexture1 * wCoeffReduc
        Pp(4).Y = New_yTexture1 * wCoeffReduc

        ' Repainting the whole map, scaled from its full Gl_Pro size to the picture box's client
        ' area, erases the previous square before the new one is drawn.
        Gl_Graphics_S_Texture_Sol_Bitmap.DrawImage(Gl_Bitmap_Carte, _
                                                   New Rectangle(0, 0, S_TextureSol_PicAffTex.ClientRectangle.Width, S_TextureSol_PicAffTex.ClientRectangle.Height), _
                                                   New Rectangle(0, 0, Gl_Pro_LargeurBmpIn, Gl_Pro_HauteurBmpIn), _
                                                   GraphicsUnit.Pixel)

        Dim xcAcTrack As Double
        Dim ycAcTrack As Double

        ' The cross arms reach 5 preview units on each side of the scaled track centre.
        xcAcTrack = Gl_Pro_XCenterTrack * wCoeffReduc
        ycAcTrack = Gl_Pro_YCenterTrack * wCoeffReduc

        Gl_Graphics_S_Texture_Sol_Bitmap.DrawLine(PenBase_White, CSng(xcAcTrack - 5), CSng(ycAcTrack), CSng(xcAcTrack + 5), CSng(ycAcTrack))
        Gl_Graphics_S_Texture_Sol_Bitmap.DrawLine(PenBase_White, CSng(xcAcTrack), CSng(ycAcTrack - 5), CSng(xcAcTrack), CSng(ycAcTrack + 5))

        Gl_Graphics_S_Texture_Sol_Bitmap.DrawLines(PenBase_Blue, Pp)

        ' Assigning the bitmap to the picture box shows the newly drawn preview.
        S_TextureSol_PicAffTex.Image = S_Texture_Sol_Bitmap

    End Sub
#End Region

#Region "Foret"
    Private Sub Cmd_S_Foret_Cancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cmd_S_Foret_Cancel.Click
        Close()
    End Sub
    ''' <summary>
    ''' Forest commit: at least one kind of tree must be selected, and the percentages of the
    ''' selected kinds must add up to exactly 100.
    ''' </summary>
    Private Sub Cmd_S_Foret_Ok_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cmd_S_Foret_Ok.Click
        Dim sum As Double

        ' With neither checkbox set, error 10 is shown and nothing is committed.
        If Not (Gl_tmp_S_Foret.Chk_Feuillus Or Gl_tmp_S_Foret.Chk_Coniferes) Then
            AffErreur(10)
            Exit Sub
        End If

        ' Only checked kinds count toward the sum. For example, Feuillus checked at 60 with
        ' Coniferes unchecked at 40 sums to 60 and is refused, while both checked at 60 and 40
        ' give 100 and pass.
        sum = 0
        If Gl_tmp_S_Foret.Chk_Feuillus Then
            sum = sum + Gl_tmp_S_Foret.Pc_Feuillus
        End If

        If Gl_tmp_S_Foret.Chk_Coniferes Then
            sum = sum + Gl_tmp_S_Foret.PC_Coniferes
        End If

        ' The test is exact equality on a Double, so 99.9 + 0.2 is refused with error 11.
        If Not sum = 100 Then
            AffErreur(11)
            Exit Sub
        End If

        Gl_TypeObjet = TypeObjet.E_Foret
        Gl_S_Foret = Gl_tmp_S_Foret

        Gl_ini_Last_TypeObjet = Gl_TypeObjet
        Gl_ini_Last_S_Foret = Gl_tmp_S_Foret
        PInit_Last_Updated_Write_Rt()

        Gl_Frm_Route_Cancel = 0

        Close()

    End Sub
    ''' <summary>
    ''' The checkbox states are stored immediately; their consistency with the percentages is
    ''' checked only by the OK button.
    ''' </summary>
    Private Sub S_Foret_Chk_Coniferes_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles S_Foret_Chk_Coniferes.CheckedChanged
        Gl_tmp_S_Foret.Chk_Coniferes = S_Foret_Chk_Coniferes.Checked
    End Sub
    Private Sub S_Foret_Chk_Feuillus_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles S_Foret_Chk_Feuillus.CheckedChanged
        Gl_tmp_S_Foret.Chk_Feuillus = S_Foret_Chk_Feuillus.Checked
    End Sub
    ''' <summary>
    ''' Density buttons follow the transparency pattern: they write only when checked, and not while
    ''' Gl_Trt_Click_Init is 1.
    ''' </summary>
    Private Sub S_Foret_Opt_Pop_Dense_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles S_Foret_Opt_Pop_Dense.CheckedChanged
        If Gl_Trt_Click_Init = 1 Then Exit Sub

        If S_Foret_Opt_Pop_Dense.Checked = True Then
            Gl_tmp_S_Foret.Opt_Densite = Pop_Densite.E_Dense
        End If

    End Sub
    Private Sub S_Foret_Opt_Pop_Moy_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles S_Foret_Opt_Pop_Moy.CheckedChanged
        If Gl_Trt_Click_Init = 1 Then Exit Sub

        If S_Foret_Opt_Pop_Moy.Checked = True Then
            Gl_tmp_S_Foret.Opt_Densite = Pop_Densite.E_Moy
        End If

    End Sub
    Private Sub S_Foret_Opt_Pop_Faible_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles S_Foret_Opt_Pop_Faible.CheckedChanged
        If Gl_Trt_Click_Init = 1 Then Exit Sub

        If S_Foret_Opt_Pop_Faible.Checked = True Then
            Gl_tmp_S_Foret.Opt_Densite = Pop_Densite.E_Faible
        End If

    End Sub
    Private Sub S_Foret_Pc_Feuillus_Enter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles S_Foret_Pc_Feuillus.Enter

        S_Foret_Pc_Feuillus.SelectionStart = 0
        S_Foret_Pc_Feuillus.SelectionLength = Len(S_Foret_Pc_Feuillus.Text)

    End Sub
    Private Sub S_Foret_Pc_Feuillus_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles S_Foret_Pc_Feuillus.KeyDown
        Dim KeyCode As Integer = e.KeyCode

        If KeyCode = System.Windows.Forms.Keys.Enter Then
            S_Foret_Pc_Feuillus_Validating(Nothing, New System.ComponentModel.CancelEventArgs())
        ElseIf KeyCode = System.Windows.Forms.Keys.Escape Then
            S_Foret_Pc_Feuillus.Text = PTrim_CStr(Gl_tmp_S_Foret.Pc_Feuillus)
        End If

    End Sub
    ''' <summary>
    ''' Percentages must lie from 0 to 100 inclusive; the sum rule across both kinds is enforced by
    ''' the OK button, not here.
    ''' </summary>
    Private Sub S_Foret_Pc_Feuillus_Validating(ByVal sender As System.Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles S_Foret_Pc_Feuillus.Validating
        Dim wValue As Double

        S_Foret_Pc_Feuillus.Text = Trim(S_Foret_Pc_Feuillus.Text)

        If IsNumeric(S_Foret_Pc_Feuillus.Text) Then
            wValue = PVal(S_Foret_Pc_Feuillus.Text)
            ' Not (w < 0 Or w > 100) is the same as 0 <= w <= 100, so 0 and 100 themselves are
            ' accepted.
            If Not (wValue < 0 Or wValue > 100) Then
                Gl_tmp_S_Foret.Pc_Feuillus = PVal(S_Foret_Pc_Feuillus.Text)
                Exit Sub
            End If
        End If

        Gl_ResFicerr = AffErreur(1)
        e.Cancel = True

    End Sub
    Private Sub S_Foret_Pc_Coniferes_Enter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles S_Foret_Pc_Coniferes.Enter

        S_Foret_Pc_Coniferes.SelectionStart = 0
        S_Foret_Pc_Coniferes.SelectionLength = Len(S_Foret_Pc_Coniferes.Text)

    End Sub
    Private Sub S_Foret_Pc_Coniferes_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles S_Foret_Pc_Coniferes.KeyDown
        Dim KeyCode As Integer = e.KeyCode

        If KeyCode = System.Windows.Forms.Keys.Enter Then
            S_Foret_Pc_Coniferes_Validating(Nothing, New System.ComponentModel.CancelEventArgs())
        ElseIf KeyCode = System.Windows.Forms.Keys.Escape Then
            S_Foret_Pc_Coniferes.Text = PTrim_CStr(Gl_tmp_S_Foret.PC_Coniferes)
        End If

    End Sub
    Private Sub S_Foret_Pc_Coniferes_Validating(ByVal sender As System.Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles S_Foret_Pc_Coniferes.Validating
        Dim wValue As Double

        S_Foret_Pc_Coniferes.Text = Trim(S_Foret_Pc_Coniferes.Text)

        If IsNumeric(S_Foret_Pc_Coniferes.Text) Then
            wValue = PVal(S_Foret_Pc_Coniferes.Text)
            If Not (wValue < 0 Or wValue > 100) Then
                Gl_tmp_S_Foret.PC_Coniferes = PVal(S_Foret_Pc_Coniferes.Text)
                Exit Sub
            End If
        End If

        Gl_ResFicerr = AffErreur(1)
        e.Cancel = True

    End Sub
    Private Sub S_Foret_Haut_Moy_Feuillus_Enter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles S_Foret_Haut_Moy_Feuillus.Enter

        S_Foret_Haut_Moy_Feuillus.SelectionStart = 0
        S_Foret_Haut_Moy_Feuillus.SelectionLength = Len(S_Foret_Haut_Moy_Feuillus.Text)

    End Sub
    Private Sub S_Foret_Haut_Moy_Feuillus_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles S_Foret_Haut_Moy_Feuillus.KeyDown
        Dim KeyCode As Integer = e.KeyCode

        If KeyCode = System.Windows.Forms.Keys.Enter Then
            S_Foret_Haut_Moy_Feuillus_Validating(Nothing, New System.ComponentModel.CancelEventArgs())
        ElseIf KeyCode = System.Windows.Forms.Keys.Escape Then
            S_Foret_Haut_Moy_Feuillus.Text = PTrim_CStr(Gl_tmp_S_Foret.Haut_Moy_Feuillus)
        End If

    End Sub
    ''' <summary>
    ''' Average heights must lie from 3 to 100 inclusive; for example, 2.9 is refused and 3 is
    ''' accepted.
    ''' </summary>
    Private Sub S_Foret_Haut_Moy_Feuillus_Validating(ByVal sender As System.Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles S_Foret_Haut_Moy_Feuillus.Validating
        Dim wValue As Double

        S_Foret_Haut_Moy_Feuillus.Text = Trim(S_Foret_Haut_Moy_Feuillus.Text)

        If IsNumeric(S_Foret_Haut_Moy_Feuillus.Text) Then
            wValue = PVal(S_Foret_Haut_Moy_Feuillus.Text)
            If Not (wValue < 3 Or wValue > 100) Then
                Gl_tmp_S_Foret.Haut_Moy_Feuillus = PVal(S_Foret_Haut_Moy_Feuillus.Text)
                Exit Sub
            End If
        End If

        Gl_ResFicerr = AffErreur(1)
        e.Cancel = True

    End Sub
    Private Sub S_Foret_Haut_Moy_Coniferes_Enter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles S_Foret_Haut_Moy_Coniferes.Enter

        S_Foret_Haut_Moy_Coniferes.SelectionStart = 0
        S_Foret_Haut_Moy_Coniferes.SelectionLength = Len(S_Foret_Haut_Moy_Coniferes.Text)

    End Sub
    Private Sub S_Foret_Haut_Moy_Coniferes_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles S_Foret_Haut_Moy_Coniferes.KeyDown
        Dim KeyCode As Integer = e.KeyCode

        If KeyCode = System.Windows.Forms.Keys.Enter Then
            S_Foret_Haut_Moy_Coniferes_Validating(Nothing, New System.ComponentModel.CancelEventArgs())
        ElseIf KeyCode = System.Windows.Forms.Keys.Escape Then
            S_Foret_Haut_Moy_Coniferes.Text = PTrim_CStr(Gl_tmp_S_Foret.Haut_Moy_Coniferes)
        End If

    End Sub
    Private Sub S_Foret_Haut_Moy_Coniferes_Validating(ByVal sender As System.Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles S_Foret_Haut_Moy_Coniferes.Validating
        Dim wValue As Double

        S_Foret_Haut_Moy_Coniferes.Text = Trim(S_Foret_Haut_Moy_Coniferes.Text)

        If IsNumeric(S_Foret_Haut_Moy_Coniferes.Text) Then
            wValue = PVal(S_Foret_Haut_Moy_Coniferes.Text)
            If Not (wValue < 3 Or wValue > 100) Then
                Gl_tmp_S_Foret.Haut_Moy_Coniferes = PVal(S_Foret_Haut_Moy_Coniferes.Text)
                Exit Sub
            End If
        End If

        Gl_ResFicerr = AffErreur(1)
        e.Cancel = True

    End Sub
    Private Sub S_Foret_Comments_Enter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles S_Foret_Comments.Enter

        S_Foret_Comments.SelectionStart = 0
        S_Foret_Comments.SelectionLength = Len(S_Foret_Comments.Text)

    End Sub
    Private Sub S_Foret_Comments_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles S_Foret_Comments.KeyDown
        Dim KeyCode As Integer = e.KeyCode

        If KeyCode = System.Windows.Forms.Keys.Enter Then
            ' Passing Nothing for e works because the comments Validating handler does not use it.
            S_Foret_Comments_Validating(Nothing, Nothing)
        ElseIf KeyCode = System.Windows.Forms.Keys.Escape Then
            S_Foret_Comments.Text = Gl_tmp_S_Foret.Comments
        End If

    End Sub
    ''' <summary>
    ''' Free text: trimmed and stored with no check, so leaving this box is never cancelled.
    ''' </summary>
    Private Sub S_Foret_Comments_Validating(ByVal sender As System.Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles S_Foret_Comments.Validating

        S_Foret_Comments.Text = Trim(S_Foret_Comments.Text)

        Gl_tmp_S_Foret.Comments = S_Foret_Comments.Text

    End Sub
#End Region

#Region "ZonePark"
    Private Sub Cmd_S_Park_Cancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cmd_S_Park_Cancel.Click
        Close()
    End Sub
    ''' <summary>
    ''' The park record is committed with no checks at all; it follows the same global copy and
    ''' write sequence as the other OK buttons.
    ''' </summary>
    Private Sub Cmd_S_Park_Ok_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cmd_S_Park_Ok.Click

        Gl_TypeObjet = TypeObjet.E_Park
        Gl_S_Park = Gl_tmp_S_Park

        Gl_ini_Last_TypeObjet = Gl_TypeObjet
        Gl_ini_Last_S_Park = Gl_tmp_S_Park
        PInit_Last_Updated_Write_Rt()

        Gl_Frm_Route_Cancel = 0

        Close()

    End Sub
#End Region

End Class
