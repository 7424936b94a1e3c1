' Handles a mouse press on the picture box. It clamps the click to the displayed bitmap area,
' converts it to bitmap coordinates in centimetres, and then dispatches on shared global flags: a
' one-shot recentre request, track editing when gl_FlTrtRoutes is 1, or object editing when
' gl_FlTrtObjets is 1, with Control-clicks toggling selections instead. Tracks are doubly linked
' chains of points in Sais_TbRtPt, joined through PtrPrec and PtrSuiv with 0 marking either end,
' and each has a header in Sais_TbRt holding PtrDeb, PtrFin and NbPts. Most edits run over two or
' more presses, coordinated by Sais_FlWaitingDbleClick and Sais_FlAttenteClick, and every visible
' change is finished by assigning gl_Bitmap_PicMod to Pic.Image.
Option Strict Off
Option Explicit On
Partial Public Class Frm
    Inherits System.Windows.Forms.Form
#Region "Picturebox events"
#Region "Mouse"


	''' <summary>
	''' Returns nothing; every outcome is written into shared Sais_ and gl_ state and the PicMod
	''' bitmap. The next press reads that state, so the order in which flags are set and cleared
	''' here defines the editing protocol.
	''' </summary>
	Private Sub Pic_MouseDown(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.MouseEventArgs) Handles Pic.MouseDown
		' MouseButtons values are bit flags, so integer division maps Left (&H100000) to 1, Right
		' to 2 and Middle to 4; every "Button <> 1" test below means any button other than the
		' left one.
		Dim Button As Integer = eventArgs.Button \ &H100000
		' Keys modifier flags divided by &H10000 give Shift 1, Control 2 and Alt 4, summed when
		' combined; the value 2 therefore arises only when Control alone is held.
		Dim Shift As Short = System.Windows.Forms.Control.ModifierKeys \ &H10000
		Dim X As Double = eventArgs.X
		Dim Y As Double = eventArgs.Y

        Dim xp_Pic1, Yp_Pic1, xp_Pic2, YP_Pic2 As Double
        Dim RowD, RowC As Short
        Dim RowB, RowF As Short
        Dim i, j As Integer
        Dim Sais_TbRtPrec, Sais_TbRtSuiv As Integer
        Dim Sais_RtPtrTrouve As Integer
        Dim TbRt_Ptr As Integer
        Dim xp, YP, xp1, YP1 As Double
        Dim DYP, DXp As Double
        Dim XpMin, YpMin As Double
        Dim Xp_Save, YP_Save As Double
        Dim Diff, Diffmin As Double
        Dim MinLgNum, MaxLgNum As Double
        Dim JTempRt_Mx, RtPtFin, PtrDeb, PtrFin As Integer
        Dim FoundVertex As Short
        Dim Fl_Rt_Extr_Norm As Short
        Dim Dist1, Dist2 As Double
        Dim blObj0001_fileExists As Boolean
        Dim Ptr_Obj1 As Integer

        'Triangle, the right-angled tri-square corner being at third point.
        Dim TblPts(2) As VARIABLE.POINTAPI

        ' A press is ignored entirely while gl_Inhibe_Api is 1 or while Sais_InhibitMove_Termine
        ' is 0, before any shared click state is overwritten.
        If gl_Inhibe_Api = 1 Then Exit Sub

        If Sais_InhibitMove_Termine = 0 Then Exit Sub

        'Mouse actions for any mod, and all cases : tracks(lines), points, regions...
        Sais_Click_Button = Button
        ' The button, modifier code and raw position are copied into shared Sais_Click_ fields,
        ' and the position checks below work on those copies rather than on X and Y.
        Sais_Click_Shift = Shift

        Sais_Click_MouseX = X
        Sais_Click_MouseY = Y


        'BMP coordinates of the displayed portion of image
        PSais.Psais_Pix_Ref_Vers_Pic(0, 0, xp_Pic1, Yp_Pic1)
        ' Mapping bitmap pixel (0,0) and the last pixel (width-1, height-1) to picture coordinates
        ' gives the visible bitmap rectangle. For example, if it spans 10..810 horizontally, a
        ' press at X=900 is clamped to 810.
        PSais.Psais_Pix_Ref_Vers_Pic(gl_Pro_LargeurBmpIn - 1, gl_Pro_HauteurBmpIn - 1, xp_Pic2, YP_Pic2)

        'To avoid clicks (or movings) out of BMP bounds
        If Sais_Click_MouseX < xp_Pic1 Then Sais_Click_MouseX = xp_Pic1
        If Sais_Click_MouseX > xp_Pic2 Then Sais_Click_MouseX = xp_Pic2
        If Sais_Click_MouseY < Yp_Pic1 Then Sais_Click_MouseY = Yp_Pic1
        If Sais_Click_MouseY > YP_Pic2 Then Sais_Click_MouseY = YP_Pic2

        'Click point's BMP coordinates (first with pixel units then with cm units (1/100 m))
        PSais.PSais_Pix_Pic_Vers_Ref(Sais_Click_MouseX, Sais_Click_MouseY, Sais_Click_MouseX_cm, Sais_Click_MouseY_cm)

        ' The clamped click, in centimetres, is recorded as the last known bitmap position.
        Sais_Old_PosBmpX = Sais_Click_MouseX_cm
        Sais_Old_PosBmpY = Sais_Click_MouseY_cm

        ' A recentre request is one-shot: it centres on the click, clears its own flag, repaints
        ' everything and exits, so no editing mode sees this press.
        If gl_FlTrtCentreBmp = 1 Then
            PSais.PSais_CalcCenterScreen_Dem(Sais_Click_MouseX_cm, Sais_Click_MouseY_cm)
            gl_FlTrtCentreBmp = 0
            PSais.psais_aff_tout()
            Pic.Focus()
            Exit Sub
        End If

        ' Shift code 2 (Control alone) runs the selection-toggling branch at the bottom; every
        ' other code, including plain clicks and Shift-clicks, runs the editing modes.
        If Sais_Click_Shift <> 2 Then
            If gl_FlTrtRoutes = 1 Then


                If Sais_InhibitMove_Termine = 0 Then Exit Sub
                ' A non-left button with no new track pending opens the description dialog for the
                ' first selected track. A non-left button with Sais_FlNewRt = 1 skips this block
                ' and falls through to new-track creation.
                If Button <> 1 Then
                    If Sais_FlNewRt <> 1 Then
                        'Edit the description of the selected track
                        If Sais_Rt_Fl_EnCours = 0 Then Exit Sub
                        If Sais_JNbTbSelLigMult = 0 Then Exit Sub
                        Sais_RtPtrEnCours = PSais.PSais_Rech_la_1ere_Crbe_Selected()
                        If Sais_RtPtrEnCours = -1 Then Exit Sub
                        gl_TypeObjet = Sais_TbRt(Sais_RtPtrEnCours).TypeObjet
                        PSais.Psais_trouve_Descr_selection(Sais_RtPtrEnCours)
                        ' gl_Frm_Route_Cancel is set to 1 before the dialog opens; if it is still
                        ' 1 when the dialog returns, the edit is abandoned without writing
                        ' anything back.
                        gl_Frm_Route_Cancel = 1
                        gl_Trt_Click_Init = 1
                        Frm_Route.ShowDialog()
                        If gl_Frm_Route_Cancel = 1 Then Exit Sub
                        ' Edited values are written back, and geometry regenerated, only when
                        ' exactly one track is selected.
                        If Sais_JNbTbSelLigMult = 1 Then
                            PSais.Psais_maj_Descr_selection(Sais_RtPtrEnCours)
                            ' For this type, the four points are rebuilt around the centre held in
                            ' gl_S_Piste.
                            If Sais_TbRt(Sais_RtPtrEnCours).TypeObjet = TypeObjet.E_Piste Then
                                PSais.PSais_Mod_4_pts_Piste(Sais_RtPtrEnCours, gl_S_Piste.XBmpRefCenter, gl_S_Piste.YBmpRefCenter)
                                PSais.psais_aff_tout()
                                Pic.Focus()
                            End If
                            ' The four linked points from PtrDeb are rewritten from the two stored
                            ' corners in the order (x0,y0), (x0,y1), (x1,y1), (x1,y0). Corners
                            ' (100,200) and (300,500) give (100,200), (100,500), (300,500),
                            ' (300,200). The chain must hold at least four points.
                            If Sais_TbRt(Sais_RtPtrEnCours).TypeObjet = TypeObjet.E_TextureSol Then  'a rectangle
                                PtrDeb = Sais_TbRt(Sais_RtPtrEnCours).PtrDeb
                                Sais_TbRtPt(PtrDeb).X = Sais_Points_TextureSol(0).X
                                Sais_TbRtPt(PtrDeb).Y = Sais_Points_TextureSol(0).Y
                                PtrDeb = Sais_TbRtPt(PtrDeb).PtrSuiv
                                Sais_TbRtPt(PtrDeb).X = Sais_Points_TextureSol(0).X
                                Sais_TbRtPt(PtrDeb).Y = Sais_Points_TextureSol(1).Y
                                PtrDeb = Sais_TbRtPt(PtrDeb).PtrSuiv
                                Sais_TbRtPt(PtrDeb).X = Sais_Points_TextureSol(1).X
                                Sais_TbRtPt(PtrDeb).Y = Sais_Points_TextureSol(1).Y
                                PtrDeb = Sais_TbRtPt(PtrDeb).PtrSuiv
                                Sais_TbRtPt(PtrDeb).X = Sais_Points_TextureSol(1).X
                                Sais_TbRtPt(PtrDeb).Y = Sais_Points_TextureSol(0).Y
                                PSais.psais_aff_tout()
                                Pic.Focus()
                            End If
                        End If
                        Exit Sub
                    End If
                ElseIf Sais_FlNewRt <> 1 Then

                    ' Left click outside track-pick mode: the flags are tested in order insert,
                    ' extremity, select-point, so insert wins when several are set, and nothing
                    ' happens when none is set or no track is current.
                    If Sais_FlSelRt <> 1 Then
                        If Sais_Rt_Fl_EnCours = 0 Then Exit Sub
                        If Sais_FlInsRtPt = 1 Then GoTo nRtIns
                        If Sais_FlExtrRtPt = 1 Then GoTo nRtExtremPt
                        If Sais_FlSelRtPt = 1 Then GoTo nRtSelPt
                        Exit Sub
                    End If

                    ' A track can be picked only when no track or point is selected, no point mode
                    ' is active, and the waiting flag is armed.
                    If Sais_JNbTbSelLigMult <> 0 Then Exit Sub
                    If Sais_FlSelRtPt = 1 Then Exit Sub
                    If Sais_JNbTbSelPtsMult <> 0 Then Exit Sub
                    If Sais_FlSelRt = 0 Then Exit Sub
                    If Sais_FlSelRtPt = 1 Or Sais_FlExtrRtPt = 1 Or Sais_FlInsRtPt = 1 Then Exit Sub
                    If Sais_FlWaitingDbleClick = 0 Then Exit Sub

                    ' RowD comes back 0 when the click hit no track; otherwise Sais_RtPtrTrouve
                    ' holds the index of the track that was hit.
                    PSais.PSais_SurClick_Rech1Crb(RowD, Sais_RtPtrTrouve)
                    If RowD = 0 Then Exit Sub
                    Sais_RtPtrEnCours = Sais_RtPtrTrouve
                    Sais_Rt_Fl_EnCours = 1
                    PSais.PSais_AddRtMult(Sais_RtPtrEnCours)
                    Sais_FlWaitingDbleClick = 0
                    PSais.PSais_Aff_1CrbeSel(Sais_RtPtrEnCours)
                    Pic.Image = gl_Bitmap_PicMod
                    ' Pick mode is cleared after one successful pick, so each further pick needs
                    ' the mode to be armed again.
                    Sais_FlSelRt = 0
                    Sais_RtPt_Fl_EnCours = 0
                    Exit Sub
                End If

                'New track
                gl_Frm_Route_Cancel = 1
                ' New-track path, reached with any button while Sais_FlNewRt is 1. The dialog
                ' fixes gl_TypeObjet, and cancelling clears the flag so the next press does not
                ' reopen it.
                gl_Trt_Click_Init = 1
                Frm_Route.ShowDialog()
                If gl_Frm_Route_Cancel = 1 Then Sais_FlNewRt = 0 : Exit Sub

                ' The header table is grown before Sais_JMaxRt is incremented, so the new header
                ' lives at the new Sais_JMaxRt; Nr takes the incremented Sais_RtNr_Max.
                PSais.Sais_RedimRt(1)
                Sais_JMaxRt = Sais_JMaxRt + 1
                Sais_RtNr_Max = Sais_RtNr_Max + 1
                Sais_Rt_Fl_EnCours = 1
                Sais_RtPtrEnCours = Sais_JMaxRt
                Sais_TbRt(Sais_JMaxRt).Nr = Sais_RtNr_Max
                ' The click becomes the centre used when four-point tracks are laid out.
                gl_S_Piste.XBmpRefCenter = Sais_Click_MouseX_cm
                gl_S_Piste.YBmpRefCenter = Sais_Click_MouseY_cm
                Sais_TbRt(Sais_JMaxRt).TypeObjet = gl_TypeObjet
                ' A description record matching the type is created; its index comes back in
                ' TbRt_Ptr and is stored in PtrDescr.
                PSais.PSais_Add_NewDescrLig(gl_TypeObjet, TbRt_Ptr)
                Sais_TbRt(Sais_JMaxRt).PtrDescr = TbRt_Ptr
                Sais_TbRt(Sais_JMaxRt).NbPts = 0
                ' The point table is grown before index Sais_JMaxRtPt+1 is used. The first point
                ' is then both PtrDeb and PtrFin, with both links 0.
                PSais.Sais_RedimRtPt(0)
                PSais.PSais_AddRtMult(Sais_JMaxRt)
                Sais_JMaxRtPt = Sais_JMaxRtPt + 1
                Sais_TbRt(Sais_JMaxRt).PtrDeb = Sais_JMaxRtPt
                Sais_TbRt(Sais_JMaxRt).PtrFin = Sais_JMaxRtPt

                Sais_RtPt_Ptr_EnCours = Sais_JMaxRtPt

                Sais_TbRtPt(Sais_JMaxRtPt).PtrPrec = 0
                Sais_TbRtPt(Sais_JMaxRtPt).PtrSuiv = 0

                ' Four-point type: four zeroed points are chained, each append growing the table,
                ' linking the old tail's PtrSuiv to the new index, terminating it with 0 and
                ' moving PtrFin, so NbPts ends at 4.
                If Sais_TbRt(Sais_JMaxRt).TypeObjet = TypeObjet.E_Piste Then 'a piste must be recreated
                    'Create pt0
                    Sais_TbRtPt(Sais_JMaxRtPt).X = 0
                    Sais_TbRtPt(Sais_JMaxRtPt).Y = 0
                    Sais_TbRt(Sais_JMaxRt).NbPts = Sais_TbRt(Sais_JMaxRt).NbPts + 1
                    PSais.Sais_RedimRtPt(0)

                    'Create pt1
                    Sais_JMaxRtPt = Sais_JMaxRtPt + 1
                    Sais_TbRtPt(Sais_JMaxRtPt).X = 0
                    Sais_TbRtPt(Sais_JMaxRtPt).Y = 0
                    Sais_TbRtPt(Sais_RtPt_Ptr_EnCours).PtrSuiv = Sais_JMaxRtPt
                    Sais_TbRtPt(Sais_JMaxRtPt).PtrPrec = Sais_RtPt_Ptr_EnCours
                    Sais_TbRtPt(Sais_JMaxRtPt).PtrSuiv = 0
                    Sais_TbRt(Sais_RtPtrEnCours).PtrFin = Sais_JMaxRtPt
                    Sais_RtPt_Ptr_EnCours = Sais_JMaxRtPt

                    Sais_TbRt(Sais_JMaxRt).NbPts = Sais_TbRt(Sais_JMaxRt).NbPts + 1
                    PSais.Sais_RedimRtPt(0)

                    'Create pt2
                    Sais_JMaxRtPt = Sais_JMaxRtPt + 1
                    Sais_TbRtPt(Sais_JMaxRtPt).X = 0
                    Sais_TbRtPt(Sais_JMaxRtPt).Y = 0
                    Sais_TbRtPt(Sais_RtPt_Ptr_EnCours).PtrSuiv = Sais_JMaxRtPt
                    Sais_TbRtPt(Sais_JMaxRtPt).PtrPrec = Sais_RtPt_Ptr_EnCours
                    Sais_TbRtPt(Sais_JMaxRtPt).PtrSuiv = 0
                    Sais_TbRt(Sais_RtPtrEnCours).PtrFin = Sais_JMaxRtPt
                    Sais_RtPt_Ptr_EnCours = Sais_JMaxRtPt

                    Sais_TbRt(Sais_JMaxRt).NbPts = Sais_TbRt(Sais_JMaxRt).NbPts + 1
                    PSais.Sais_RedimRtPt(0)

                    'Create pt3
                    Sais_JMaxRtPt = Sais_JMaxRtPt + 1
                    Sais_TbRtPt(Sais_JMaxRtPt).X = 0
                    Sais_TbRtPt(Sais_JMaxRtPt).Y = 0
                    Sais_TbRtPt(Sais_RtPt_Ptr_EnCours).PtrSuiv = Sais_JMaxRtPt
                    Sais_TbRtPt(Sais_JMaxRtPt).PtrPrec = Sais_RtPt_Ptr_EnCours
                    Sais_TbRtPt(Sais_JMaxRtPt).PtrSuiv = 0
                    Sais_TbRt(Sais_RtPtrEnCours).PtrFin = Sais_JMaxRtPt
                    Sais_RtPt_Ptr_EnCours = Sais_JMaxRtPt

                    Sais_TbRt(Sais_JMaxRt).NbPts = Sais_TbRt(Sais_JMaxRt).NbPts + 1

                    ' The zero coordinates written above are overwritten here, with the four
                    ' points laid out around the clicked position.
                    PSais.PSais_Mod_4_pts_Piste(Sais_JMaxRt, Sais_Click_MouseX_cm, Sais_Click_MouseY_cm)



                    ' Redraw sequence: refresh the working bitmap, draw all selected tracks and
                    ' show it. Clearing Sais_FlNewRt stops the next press from creating another
                    ' track.
                    PSais.PSais_Clone_PicMod()
                    PSais.PSais_Aff_Ttes_Crbes_Sel()
                    Pic.Image = gl_Bitmap_PicMod


                    Pic.Focus()

                    Sais_FlNewRt = 0
                    Exit Sub

                End If


                ' Rectangle type: the same four-point chain is built from the two stored corners,
                ' in the same vertex order as the edit path above. The click position itself is
                ' not used for these points.
                If Sais_TbRt(Sais_JMaxRt).TypeObjet = TypeObjet.E_TextureSol Then  'a rectangle
                    Sais_TbRtPt(Sais_JMaxRtPt).X = Sais_Points_TextureSol(0).X
                    Sais_TbRtPt(Sais_JMaxRtPt).Y = Sais_Points_TextureSol(0).Y
                    Sais_TbRt(Sais_JMaxRt).NbPts = Sais_TbRt(Sais_JMaxRt).NbPts + 1
                    PSais.Sais_RedimRtPt(0)

                    Sais_JMaxRtPt = Sais_JMaxRtPt + 1
                    Sais_TbRtPt(Sais_JMaxRtPt).X = Sais_Points_TextureSol(0).X
                    Sais_TbRtPt(Sais_JMaxRtPt).Y = Sais_Points_TextureSol(1).Y
                    Sais_TbRtPt(Sais_RtPt_Ptr_EnCours).PtrSuiv = Sais_JMaxRtPt
                    Sais_TbRtPt(Sais_JMaxRtPt).PtrPrec = Sais_RtPt_Ptr_EnCours
                    Sais_TbRtPt(Sais_JMaxRtPt).PtrSuiv = 0
                    Sais_TbRt(Sais_RtPtrEnCours).PtrFin = Sais_JMaxRtPt
                    Sais_RtPt_Ptr_EnCours = Sais_JMaxRtPt

                    Sais_TbRt(Sais_JMaxRt).NbPts = Sais_TbRt(Sais_JMaxRt).NbPts + 1
                    PSais.Sais_RedimRtPt(0)

                    Sais_JMaxRtPt = Sais_JMaxRtPt + 1
                    Sais_TbRtPt(Sais_JMaxRtPt).X = Sais_Points_TextureSol(1).X
                    Sais_TbRtPt(Sais_JMaxRtPt).Y = Sais_Points_TextureSol(1).Y
                    Sais_TbRtPt(Sais_RtPt_Ptr_EnCours).PtrSuiv = Sais_JMaxRtPt
                    Sais_TbRtPt(Sais_JMaxRtPt).PtrPrec = Sais_RtPt_Ptr_EnCours
                    Sais_TbRtPt(Sais_JMaxRtPt).PtrSuiv = 0
                    Sais_TbRt(Sais_RtPtrEnCours).PtrFin = Sais_JMaxRtPt
                    Sais_RtPt_Ptr_EnCours = Sais_JMaxRtPt

                    Sais_TbRt(Sais_JMaxRt).NbPts = Sais_TbRt(Sais_JMaxRt).NbPts + 1
                    PSais.Sais_RedimRtPt(0)

                    Sais_JMaxRtPt = Sais_JMaxRtPt + 1
                    Sais_TbRtPt(Sais_JMaxRtPt).X = Sais_Points_TextureSol(1).X
                    Sais_TbRtPt(Sais_JMaxRtPt).Y = Sais_Points_TextureSol(0).Y
                    Sais_TbRtPt(Sais_RtPt_Ptr_EnCours).PtrSuiv = Sais_JMaxRtPt
                    Sais_TbRtPt(Sais_JMaxRtPt).PtrPrec = Sais_RtPt_Ptr_EnCours
                    Sais_TbRtPt(Sais_JMaxRtPt).PtrSuiv = 0
                    Sais_TbRt(Sais_RtPtrEnCours).PtrFin = Sais_JMaxRtPt
                    Sais_RtPt_Ptr_EnCours = Sais_JMaxRtPt
                    Sais_TbRt(Sais_JMaxRt).NbPts = Sais_TbRt(Sais_JMaxRt).NbPts + 1


                    PSais.PSais_Clone_PicMod()
                    PSais.PSais_Aff_Ttes_Crbes_Sel()
                    Pic.Image = gl_Bitmap_PicMod
                    Pic.Focus()

                    Sais_FlNewRt = 0
                    Exit Sub
                End If

                ' Any other type starts with a single point at the click (NbPts 1). Setting
                ' Sais_FlExtrRtPt sends later left clicks to nRtExtremPt, which extends the track
                ' from this point.
                Sais_TbRtPt(Sais_JMaxRtPt).X = Sais_Click_MouseX_cm
                Sais_TbRtPt(Sais_JMaxRtPt).Y = Sais_Click_MouseY_cm
                Sais_TbRt(Sais_JMaxRt).NbPts = Sais_TbRt(Sais_JMaxRt).NbPts + 1


                Sais_RtPt_Fl_EnCours = 1
                ' The new point becomes the one selected point, which the redraw below highlights.
                PSais.pSais_AddRtPtMult(Sais_RtPt_Ptr_EnCours)


                PSais.PSais_Clone_PicMod()
                PSais.PSais_Aff_CrbPt_Sel()
                Pic.Image = gl_Bitmap_PicMod
                Pic.Focus()
                Sais_FlNewRt = 0
                Sais_FlExtrRtPt = 1
                Sais_FlRt_1erExtrFait = 1
                Exit Sub

' When the waiting flag is armed, the next step chooses which end to extend by comparing squared
' pixel distances to PtrDeb and PtrFin; ties go to PtrFin. With a click at (50,50), a start at
' (40,50) scores 100 and an end at (60,65) scores 325, so the start is chosen.
nRtExtremPt:
                If Sais_FlWaitingDbleClick <> 0 Then
                    If Sais_Rt_Fl_EnCours = 0 Then Exit Sub
                    'To select the tbrtpt nr of clicked PT,should it be less than 2 points in rt
                    If Sais_TbRt(Sais_RtPtrEnCours).NbPts = 0 Then Exit Sub
                    ' A single point is both ends, so no comparison is needed.
                    If Sais_TbRt(Sais_RtPtrEnCours).NbPts = 1 Then
                        Sais_RtPtrTrouve = Sais_TbRt(Sais_RtPtrEnCours).PtrDeb
                    Else
                        PtrDeb = Sais_TbRt(Sais_RtPtrEnCours).PtrDeb
                        PtrFin = Sais_TbRt(Sais_RtPtrEnCours).PtrFin
                        PSais.Psais_Pix_Ref_Vers_Pic(Sais_TbRtPt(PtrDeb).X, Sais_TbRtPt(PtrDeb).Y, xp, YP)
                        PSais.Psais_Pix_Ref_Vers_Pic(Sais_TbRtPt(PtrFin).X, Sais_TbRtPt(PtrFin).Y, xp1, YP1)
                        Dist1 = Math.Pow((Sais_Click_MouseX - xp), 2) + Math.Pow((Sais_Click_MouseY - YP), 2)
                        Dist2 = Math.Pow((Sais_Click_MouseX - xp1), 2) + Math.Pow((Sais_Click_MouseY - YP1), 2)
                        If Dist1 < Dist2 Then
                            Sais_RtPtrTrouve = PtrDeb
                        Else
                            Sais_RtPtrTrouve = PtrFin
                        End If
                    End If

                    ' Disarming the waiting flag makes every following press in this mode append a
                    ' point instead of choosing an end again.
                    Sais_FlWaitingDbleClick = 0
                    Sais_FlRt_1erExtrFait = 1
                    Sais_RtPt_Fl_EnCours = 1
                    Sais_RtPt_Ptr_EnCours = Sais_RtPtrTrouve
                    PSais.pSais_AddRtPtMult(Sais_RtPt_Ptr_EnCours)
                    ' A rubber-band segment is started from the chosen end to the cursor and drawn
                    ' into PicMod before it is shown.
                    PSais.PSais_Mod_1RtPt_Mult_Ln(Sais_RtPt_Ptr_EnCours, 1, 0) 'Add rubber tick
                    PSais.PSais_Clone_PicMod()

                    PSais.PSais_Aff_CrbPt_Sel()
                    'Draw 1st bar of rubber until 2nd click
                    PSais.PSais_DrawLn1(Sais_RtPt_Ptr_EnCours, Sais_RtPt_Ptr_EnCours, Sais_Click_MouseX, Sais_Click_MouseY)
                    Pic.Image = gl_Bitmap_PicMod
                    Exit Sub
                End If

                Rem Phase Route mode piste creation :
                Rem -.pt from previous/stop to current pt
                Rem -.New current pt
                'First mod all points of current track with ligneArret
                'In order to have only final last piece of rubber
                'band (no rec. of several curr.ones from close first pts)

                PSais.PSais_Mod_1RtPt_Mult_Ln(Sais_RtPt_Ptr_EnCours, 0, 0)

                ' Sais_FlRt_1erExtrFait is forced to 1 just below, so after the first append this
                ' block runs on every later append, re-marking the current point and saving its
                ' picture position.
                If Sais_FlRt_1erExtrFait = 1 Then
                    'Save current pixpt coord(for cover ups) and add a reg pt
                    'which will be displayed with ligneArret
                    PSais.PSais_Mod_1RtPt_Mult(Sais_RtPt_Ptr_EnCours, 0, 0)
                    PSais.Psais_Pix_Ref_Vers_Pic(Sais_TbRtPt(Sais_RtPt_Ptr_EnCours).X, Sais_TbRtPt(Sais_RtPt_Ptr_EnCours).Y, Xp_Save, YP_Save)
                End If
                Sais_FlRt_1erExtrFait = 1
                'Add current pt into rt
                PSais.Sais_RedimRtPt(0)
                Sais_JMaxRtPt = Sais_JMaxRtPt + 1

                ' The direction of growth follows the current point. A tail (PtrSuiv 0) gets the
                ' new point appended after it, which becomes PtrFin; otherwise the current point
                ' is taken as the head, and the new point is linked before it and becomes PtrDeb.
                If Sais_TbRtPt(Sais_RtPt_Ptr_EnCours).PtrSuiv = 0 Then
                    'Add new regular vertex
                    Sais_TbRtPt(Sais_RtPt_Ptr_EnCours).PtrSuiv = Sais_JMaxRtPt
                    Sais_TbRtPt(Sais_JMaxRtPt).PtrPrec = Sais_RtPt_Ptr_EnCours
                    Sais_TbRtPt(Sais_JMaxRtPt).PtrSuiv = 0
                    Sais_TbRt(Sais_RtPtrEnCours).PtrFin = Sais_JMaxRtPt
                Else
                    'Reg vertex insert
                    Sais_TbRtPt(Sais_RtPt_Ptr_EnCours).PtrPrec = Sais_JMaxRtPt
                    Sais_TbRtPt(Sais_JMaxRtPt).PtrSuiv = Sais_RtPt_Ptr_EnCours
                    Sais_TbRtPt(Sais_JMaxRtPt).PtrPrec = 0
                    Sais_TbRt(Sais_RtPtrEnCours).PtrDeb = Sais_JMaxRtPt
                End If
                Sais_RtPt_Fl_EnCours = 1
                ' The new point becomes current, so successive clicks keep growing the same end.
                ' After the head is chosen, a click prepends A, and the next click prepends
                ' another point before A.
                Sais_RtPt_Ptr_EnCours = Sais_JMaxRtPt
                Sais_TbRtPt(Sais_JMaxRtPt).X = Sais_Click_MouseX_cm
                Sais_TbRtPt(Sais_JMaxRtPt).Y = Sais_Click_MouseY_cm
                Sais_TbRt(Sais_RtPtrEnCours).NbPts = Sais_TbRt(Sais_RtPtrEnCours).NbPts + 1
                PSais.pSais_AddRtPtMult((Sais_RtPt_Ptr_EnCours))

                'Redraw current selected tracks
                PSais.PSais_Aff_CrbPt_Sel()
                Pic.Image = gl_Bitmap_PicMod
                Exit Sub

' Insert mode acts only on a press made while the waiting flag is armed; presses without it do
' nothing here.
nRtIns:
                If Sais_FlInsRtPt = 0 Then GoTo nRtSelPt
                If Sais_FlWaitingDbleClick = 0 Then
                    ' second mousedown bit
                    Exit Sub
                End If
                ' 1st mousedown bit
                If Sais_TbRt(Sais_RtPtrEnCours).NbPts = 1 Then Exit Sub  'a piste must be recreated
                If Sais_JNbTbSelPtsMult <> 0 Then Exit Sub
                'Work out what pt2 is nearest from click
                Sais_RtPt_Fl_EnCours = 1
                ' With two points the only segment is head to tail. The jump skips setting PtrDeb
                ' and PtrFin, which stay 0, so the new point always goes between the two points.
                If Sais_TbRt(Sais_RtPtrEnCours).NbPts = 2 Then
                    Sais_RtPt_Ptr_EnCours = Sais_TbRt(Sais_RtPtrEnCours).PtrDeb
                    Sais_RtPt_Ptr_EnCours2 = Sais_TbRt(Sais_RtPtrEnCours).PtrFin
                    GoTo InsVertCommonCode
                End If
                ' Each consecutive segment from PtrDeb along PtrSuiv up to PtrFin is scored with
                ' PSais_LgPerpSeg. A result of -1 is ignored and the smallest score wins, so the
                ' loop needs PtrFin to be reachable from PtrDeb.
                PtrDeb = Sais_TbRt(Sais_RtPtrEnCours).PtrDeb
                PtrFin = Sais_TbRt(Sais_RtPtrEnCours).PtrFin
                FoundVertex = 0
                ' This large start value lets the first valid score win.
                MinLgNum = 9.999999999999E+12
                JTempRt_Mx = PtrDeb
                RtPtFin = Sais_TbRtPt(JTempRt_Mx).PtrSuiv
1:
                MaxLgNum = PSais.PSais_LgPerpSeg(JTempRt_Mx, RtPtFin, Sais_Click_MouseX, Sais_Click_MouseY)
                If MaxLgNum <> -1 Then
                    If MaxLgNum < MinLgNum Then
                        Sais_RtPt_Ptr_EnCours = JTempRt_Mx
                        Sais_RtPt_Ptr_EnCours2 = RtPtFin
                        MinLgNum = MaxLgNum
                        FoundVertex = 1
                    End If
                End If
                If RtPtFin = PtrFin Then GoTo SeekAgainMinLgNum
                JTempRt_Mx = RtPtFin
                RtPtFin = Sais_TbRtPt(JTempRt_Mx).PtrSuiv
                GoTo 1
' The closing segment from PtrDeb to PtrFin is scored too, so the track is searched as a closed
' loop.
SeekAgainMinLgNum:
                JTempRt_Mx = PtrDeb
                RtPtFin = PtrFin
                MaxLgNum = PSais.PSais_LgPerpSeg(JTempRt_Mx, RtPtFin, Sais_Click_MouseX, Sais_Click_MouseY)
                If MaxLgNum <> -1 Then
                    If MaxLgNum < MinLgNum Then
                        Sais_RtPt_Ptr_EnCours = JTempRt_Mx
                        Sais_RtPt_Ptr_EnCours2 = RtPtFin
                        MinLgNum = MaxLgNum
                        FoundVertex = 1
                    End If
                End If

                ' When no segment gave a usable perpendicular score, a second pass uses
                ' PSais_LgMoySeg. Its result is never rejected, so some segment is always chosen.
                If FoundVertex = 1 Then GoTo InsVertCommonCode
                'Here insert is being carried out between paths,
                'but not exactly on path points. Then
                'must find the closest path horizontally
                MinLgNum = 9.999999999999E+12
                JTempRt_Mx = PtrDeb
                RtPtFin = Sais_TbRtPt(JTempRt_Mx).PtrSuiv
11:
                MaxLgNum = PSais.PSais_LgMoySeg(JTempRt_Mx, RtPtFin, Sais_Click_MouseX, Sais_Click_MouseY)
                If MaxLgNum < MinLgNum Then
                    Sais_RtPt_Ptr_EnCours = JTempRt_Mx
                    Sais_RtPt_Ptr_EnCours2 = RtPtFin
                    MinLgNum = MaxLgNum
                End If
                If RtPtFin = PtrFin Then GoTo SeekOtherMinLgNum
                JTempRt_Mx = RtPtFin
                RtPtFin = Sais_TbRtPt(JTempRt_Mx).PtrSuiv
                GoTo 11
SeekOtherMinLgNum:
                JTempRt_Mx = PtrDeb
                RtPtFin = PtrFin
                MaxLgNum = PSais.PSais_LgMoySeg(JTempRt_Mx, RtPtFin, Sais_Click_MouseX, Sais_Click_MouseY)
                If MaxLgNum < MinLgNum Then
                    Sais_RtPt_Ptr_EnCours = JTempRt_Mx
                    Sais_RtPt_Ptr_EnCours2 = RtPtFin
                    MinLgNum = MaxLgNum
                End If
InsVertCommonCode:
                'As for vertices and lines we have
                'the prec vertex, the point coming to be
                'inserted and the following vertex,
                'this whole mech must be worked out
                Sais_FlWaitingDbleClick = 0
                Sais_FlRt_Extr_Traite = 0
                If Sais_RtPt_Ptr_EnCours = PtrDeb And Sais_RtPt_Ptr_EnCours2 = PtrFin Then
                    Sais_FlRt_Extr_Traite = 1
                ElseIf Sais_RtPt_Ptr_EnCours = PtrFin And Sais_RtPt_Ptr_EnCours2 = PtrDeb Then
                    Sais_FlRt_Extr_Traite = 1
                End If
                Rem -.new current pt
                PSais.Sais_RedimRtPt(0)
                ' The table is grown before the index is used. The new point takes the click's
                ' centimetre position, and NbPts rises by one.
                Sais_JMaxRtPt = Sais_JMaxRtPt + 1
                Sais_TbRtPt(Sais_JMaxRtPt).X = Sais_Click_MouseX_cm
                Sais_TbRtPt(Sais_JMaxRtPt).Y = Sais_Click_MouseY_cm

                Sais_TbRt(Sais_RtPtrEnCours).NbPts = Sais_TbRt(Sais_RtPtrEnCours).NbPts + 1

                ' The normal case links the new point on both sides between the segment's two
                ' ends, which relies on the second end being the first end's PtrSuiv, as the scans
                ' guarantee.
                If Sais_FlRt_Extr_Traite = 0 Then
                    Sais_TbRtPt(Sais_RtPt_Ptr_EnCours).PtrSuiv = Sais_JMaxRtPt
                    Sais_TbRtPt(Sais_JMaxRtPt).PtrPrec = Sais_RtPt_Ptr_EnCours
                    Sais_TbRtPt(Sais_RtPt_Ptr_EnCours2).PtrPrec = Sais_JMaxRtPt
                    Sais_TbRtPt(Sais_JMaxRtPt).PtrSuiv = Sais_RtPt_Ptr_EnCours2
                Else
                    Sais_TbRtPt(Sais_RtPt_Ptr_EnCours).PtrPrec = Sais_JMaxRtPt
                    Sais_TbRtPt(Sais_JMaxRtPt).PtrSuiv = Sais_RtPt_Ptr_EnCours
                    Sais_TbRtPt(Sais_JMaxRtPt).PtrPrec = 0
                    Sais_TbRt(Sais_RtPtrEnCours).PtrDeb = Sais_JMaxRtPt
                End If

                Sais_RtPt_Ptr_EnCours = Sais_JMaxRtPt
                PSais.pSais_AddRtPtMult(Sais_RtPt_Ptr_EnCours)


                ' The rubber band is drawn to both neighbours for an interior insert but to one
                ' neighbour for a new head.
                If Sais_FlRt_Extr_Traite = 0 Then
                    PSais.PSais_Mod_1RtPt_Mult_Ln(Sais_RtPt_Ptr_EnCours, 1, 1)
                Else
                    PSais.PSais_Mod_1RtPt_Mult_Ln(Sais_RtPt_Ptr_EnCours, 1, 0)
                End If
                ' After inserting, the handler switches to point-move mode with the new point
                ' selected and Sais_FlAttenteClick set, so later presses drag it through nRtSelPt.
                ' Its neighbours are saved for the rubber lines.
                PSais.PSais_RazFlagsDetail()
                Sais_RtPt_Fl_EnCours = 1
                Sais_FlSelRtPt = 1
                Sais_FlAttenteClick = 1
                Sais_FlWaitingDbleClick = 0
                Sais_RtPt_PtrPrec = Sais_TbRtPt(Sais_RtPt_Ptr_EnCours).PtrPrec
                Sais_RtPt_PtrSuiv = Sais_TbRtPt(Sais_RtPt_Ptr_EnCours).PtrSuiv
                PSais.psais_aff_tout()
                PSais.PSais_Clone_PicMod()
                Exit Sub

' With the waiting flag armed and at most one point selected, the vertex nearest the click is
' picked by walking the chain from PtrDeb to PtrFin. The strict < keeps the earlier vertex on a
' tie.
nRtSelPt:
                If Sais_FlWaitingDbleClick <> 0 Then
                    If Sais_JNbTbSelPtsMult <= 1 Then
                        'Select the vertex nearest to the click
                        If Sais_TbRt(Sais_RtPtrEnCours).NbPts = 0 Then Exit Sub
                        If Sais_TbRt(Sais_RtPtrEnCours).NbPts = 1 Then
                            Sais_RtPt_Ptr_EnCours = Sais_TbRt(Sais_RtPtrEnCours).PtrDeb
                        Else
                            PtrDeb = Sais_TbRt(Sais_RtPtrEnCours).PtrDeb
                            PtrFin = Sais_TbRt(Sais_RtPtrEnCours).PtrFin
                            Diffmin = 9.999999999999E+12
                            JTempRt_Mx = PtrDeb
                            Do
                                PSais.Psais_Pix_Ref_Vers_Pic(Sais_TbRtPt(JTempRt_Mx).X, Sais_TbRtPt(JTempRt_Mx).Y, xp, YP)
                                Diff = Math.Pow((Sais_Click_MouseX - xp), 2) + Math.Pow((Sais_Click_MouseY - YP), 2)
                                If Diff < Diffmin Then
                                    Sais_RtPt_Ptr_EnCours = JTempRt_Mx
                                    Diffmin = Diff
                                End If
                                If JTempRt_Mx = PtrFin Then Exit Do
                                JTempRt_Mx = Sais_TbRtPt(JTempRt_Mx).PtrSuiv
                            Loop
                        End If
                        Sais_FlWaitingDbleClick = 0
                        Sais_FlRt_1erExtrFait = 0
                        PSais.PSais_Clone_PicMod()
                        Sais_RtPt_Fl_EnCours = 1
                        Sais_FlAttenteClick = 1
                        PSais.pSais_AddRtPtMult(Sais_RtPt_Ptr_EnCours)
                        PSais.PSais_Aff_CrbPt_Sel()
                        Pic.Image = gl_Bitmap_PicMod
                        Exit Sub
                    End If
                Else
                    ' With the waiting flag cleared and exactly one point selected, presses
                    ' alternate on Sais_FlAttenteClick: when it is 1, a drag starts with rubber
                    ' lines and the flag is cleared; when it is 0, the press commits the position
                    ' and sets the flag back to 1.
                    If Sais_JNbTbSelPtsMult = 0 Then Exit Sub
                    If Sais_JNbTbSelPtsMult = 1 Then
                        If Sais_FlAttenteClick = 1 Then
                            Sais_FlAttenteClick = 0
                            PSais.PSais_Mod_1RtPt_Mult(Sais_RtPt_Ptr_EnCours, 1, 0)

                            ' A one-point track has no neighbours, so its rubber line runs from
                            ' the point to itself.
                            If Sais_TbRt(Sais_RtPtrEnCours).NbPts = 1 Then 'a piste must be recreated
                                PSais.PSais_Mod_1RtPt_Mult_Ln(Sais_RtPt_Ptr_EnCours, 1, 0)
                                PSais.PSais_DrawLn1(Sais_RtPt_Ptr_EnCours, Sais_RtPt_Ptr_EnCours, Sais_Click_MouseX, Sais_Click_MouseY)
                                Exit Sub
                            End If

                            ' The head gets a rubber line to its successor only. The tail is
                            ' recorded as its predecessor, treating the track as closed.
                            If Sais_RtPt_Ptr_EnCours = Sais_TbRt(Sais_RtPtrEnCours).PtrDeb Then
                                PSais.PSais_Mod_1RtPt_Mult_Ln(Sais_RtPt_Ptr_EnCours, 1, 0)
                                Sais_RtPt_PtrSuiv = Sais_TbRtPt(Sais_RtPt_Ptr_EnCours).PtrSuiv
                                Sais_RtPt_PtrPrec = Sais_TbRt(Sais_RtPtrEnCours).PtrFin
                                PSais.PSais_DrawLn1(Sais_RtPt_Ptr_EnCours, Sais_RtPt_PtrSuiv, Sais_Click_MouseX, Sais_Click_MouseY)
                                Exit Sub
                            End If

                            ' The tail gets a rubber line to its predecessor only, and the head is
                            ' recorded as its successor.
                            If Sais_RtPt_Ptr_EnCours = Sais_TbRt(Sais_RtPtrEnCours).PtrFin Then
                                PSais.PSais_Mod_1RtPt_Mult_Ln(Sais_RtPt_Ptr_EnCours, 1, 0)
                                Sais_RtPt_PtrPrec = Sais_TbRtPt(Sais_RtPt_Ptr_EnCours).PtrPrec
                                Sais_RtPt_PtrSuiv = Sais_TbRt(Sais_RtPtrEnCours).PtrDeb
                                PSais.PSais_DrawLn1(Sais_RtPt_Ptr_EnCours, Sais_RtPt_PtrPrec, Sais_Click_MouseX, Sais_Click_MouseY)
                                Exit Sub
                            End If

                            ' An interior point gets rubber lines to both neighbours.
                            PSais.PSais_Mod_1RtPt_Mult_Ln(Sais_RtPt_Ptr_EnCours, 1, 1)

                            Sais_RtPt_PtrSuiv = Sais_TbRtPt(Sais_RtPt_Ptr_EnCours).PtrSuiv
                            Sais_RtPt_PtrPrec = Sais_TbRtPt(Sais_RtPt_Ptr_EnCours).PtrPrec
                            PSais.PSais_DrawLn1(Sais_RtPt_Ptr_EnCours, Sais_RtPt_PtrPrec, Sais_Click_MouseX, Sais_Click_MouseY)
                            PSais.PSais_DrawLn2(Sais_RtPt_Ptr_EnCours, Sais_RtPt_PtrSuiv, Sais_Click_MouseX, Sais_Click_MouseY)
                            Exit Sub
                        End If

                        ' The commit press moves the point to the click's centimetre position,
                        ' then clears its marks and repaints everything.
                        Sais_TbRtPt(Sais_RtPt_Ptr_EnCours).X = Sais_Click_MouseX_cm
                        Sais_TbRtPt(Sais_RtPt_Ptr_EnCours).Y = Sais_Click_MouseY_cm

                        PSais.PSais_Mod_1RtPt_Mult_Ln(Sais_RtPt_Ptr_EnCours, 0, 0)
                        Sais_FlWaitingDbleClick = 0
                        Sais_FlAttenteClick = 1
                        PSais.PSais_Mod_1RtPt_Mult(Sais_RtPt_Ptr_EnCours, 1, 1)


                        PSais.psais_aff_tout()

                        PSais.PSais_Clone_PicMod()


                        Exit Sub
                    End If
                End If

                'Move several selected vertices
                Sais_RtPtrEnCours = PSais.PSais_RechLaCrbeSelect()
                If Sais_RtPtrEnCours = -1 Then Exit Sub
                PtrDeb = Sais_TbRt(Sais_RtPtrEnCours).PtrDeb
                PtrFin = Sais_TbRt(Sais_RtPtrEnCours).PtrFin

                XpMin = 0
                YpMin = 0


                ' The anchor is taken in picture pixels, so the drag offsets DXp and DYP are the
                ' click minus the anchor's on-screen position.
                For j = 1 To Sais_JMaxTbSelPtsMult
                    If Sais_TbSelPtsMult(j).Fl_Used = 1 Then
                        i = Sais_TbSelPtsMult(j).Ptr
                        PSais.Psais_Pix_Ref_Vers_Pic(Sais_TbRtPt(i).X, Sais_TbRtPt(i).Y, XpMin, YpMin)
                        Exit For
                    End If
                Next 'J

                If Sais_FlAttenteClick = 1 Then
                    Sais_FlAttenteClick = 0

                    For j = 1 To Sais_JMaxTbSelPtsMult
                        If Sais_TbSelPtsMult(j).Fl_Used = 1 Then
                            i = Sais_TbSelPtsMult(j).Ptr
                            PSais.PSais_Mod_1RtPt_Mult_Ln(i, 1, 1)  'XORCOLOR
                            ' Neighbours wrap around: the head's predecessor is the tail and the
                            ' tail's successor is the head, matching the closed-loop treatment in
                            ' insert mode.
                            If i = PtrDeb Then
                                Sais_TbRtPrec = PtrFin
                            Else
                                Sais_TbRtPrec = Sais_TbRtPt(i).PtrPrec
                            End If
                            If i = PtrFin Then
                                Sais_TbRtSuiv = PtrDeb
                            Else
                                Sais_TbRtSuiv = Sais_TbRtPt(i).PtrSuiv
                            End If
                            DYP = Sais_Click_MouseY - YpMin
                            DXp = Sais_Click_MouseX - XpMin
                            PSais.PSais_DrawLn1Ln2_Move(Sais_TbRtPrec, i, Sais_TbRtSuiv, DXp, DYP)
                        End If
                    Next 'J
                    Exit Sub
                End If
                ' On commit, XpMin and YpMin are reused for the anchor's centimetre coordinates,
                ' and every selected point is shifted by the same delta so the group keeps its
                ' shape. With the anchor at (1000,2000) and a click at (1300,1800), every point
                ' moves by +300 and −200.
                Sais_FlAttenteClick = 1
                XpMin = 0
                YpMin = 0
                For j = 1 To Sais_JMaxTbSelPtsMult
                    If Sais_TbSelPtsMult(j).Fl_Used = 1 Then
                        i = Sais_TbSelPtsMult(j).Ptr
                        XpMin = Sais_TbRtPt(i).X
                        YpMin = Sais_TbRtPt(i).Y
                        Exit For
                    End If
                Next 'J

                For j = 1 To Sais_JMaxTbSelPtsMult
                    If Sais_TbSelPtsMult(j).Fl_Used = 1 Then
                        i = Sais_TbSelPtsMult(j).Ptr
                        'xorColor
                        PSais.PSais_Mod_1RtPt_Mult_Ln(i, 0, 0)
                        Sais_TbRtPt(i).X = Sais_TbRtPt(i).X + (Sais_Click_MouseX_cm - XpMin)
                        Sais_TbRtPt(i).Y = Sais_TbRtPt(i).Y + (Sais_Click_MouseY_cm - YpMin)
                    End If
                Next 'J
                PSais.psais_aff_tout()
                PSais.PSais_Clone_PicMod()

                Exit Sub

            ElseIf gl_FlTrtObjets = 1 Then

                If Sais_InhibitMove_Termine = 0 Then Exit Sub
                ' Object mode: a non-left button with no new object pending edits the first
                ' selected object through the same dialog, and cancelling leaves the object
                ' untouched.
                If Button <> 1 Then

                    If gl_FlNewObjet <> 1 Then
                        If gl_Obj_Fl_Encours = 0 Then Exit Sub ' If changing for another mod task

                        If Sais_JNbTbSelObjMult = 0 Then Exit Sub
                        gl_ObjPtrEnCours = PSais.PSais_Rech_le_1er_Obj_Selected()

                        If gl_ObjPtrEnCours = -1 Then Exit Sub

                        gl_TypeObjet = TypeObjet.E_Objet
                        gl_S_Objet = Sais_TbS_Objet(gl_ObjPtrEnCours)
                        gl_Frm_Route_Cancel = 1
                        gl_Trt_Click_Init = 1
                        Frm_Route.ShowDialog()
                        If gl_Frm_Route_Cancel = 1 Then Exit Sub
                        ' Exactly one obj must be selected to acces pos change module
                        If Sais_JNbTbSelObjMult = 1 Then
                            If gl_S_Objet.DirFicObjet = Sais_TbS_Objet(gl_ObjPtrEnCours).DirFicObjet Then
                                Sais_TbS_Objet(gl_ObjPtrEnCours).Altitude = gl_S_Objet.Altitude
                                Sais_TbS_Objet(gl_ObjPtrEnCours).Chk_AffDetail = gl_S_Objet.Chk_AffDetail
                                Sais_TbS_Objet(gl_ObjPtrEnCours).CoeffDim = gl_S_Objet.CoeffDim
                                Sais_TbS_Objet(gl_ObjPtrEnCours).Comments = gl_S_Objet.Comments
                                Sais_TbS_Objet(gl_ObjPtrEnCours).Rotation = gl_S_Objet.Rotation
                                'Leave position as it is

                            Else
                                Sais_TbS_Objet(gl_ObjPtrEnCours).DirFicObjet = gl_S_Objet.DirFicObjet
                                Sais_TbS_Objet(gl_ObjPtrEnCours).Altitude = gl_S_Objet.Altitude
                                Sais_TbS_Objet(gl_ObjPtrEnCours).Chk_AffDetail = gl_S_Objet.Chk_AffDetail
                                Sais_TbS_Objet(gl_ObjPtrEnCours).CoeffDim = gl_S_Objet.CoeffDim
                                Sais_TbS_Objet(gl_ObjPtrEnCours).Comments = gl_S_Objet.Comments
                                Sais_TbS_Objet(gl_ObjPtrEnCours).Rotation = gl_S_Objet.Rotation
                                'Leave position as it is

                                PSais.Psais_creat_newObj1(gl_S_Objet.DirFicObjet, blObj0001_fileExists, Ptr_Obj1)
                                Sais_TbS_Objet(gl_ObjPtrEnCours).blObjetExists = blObj0001_fileExists
                                Sais_TbS_Objet(gl_ObjPtrEnCours).PtrTbObj1 = Ptr_Obj1
                                ' A missing file is reported, but the object keeps the new path
                                ' with blObjetExists set to False.
                                If blObj0001_fileExists = False Then MsgBox(Sys_Lang("Err0001") & " " & gl_S_Objet.DirFicObjet)
                            End If
                            PSais.psais_aff_tout()
                            Pic.Focus()
                        End If
                        Exit Sub
                    End If

                ElseIf gl_FlNewObjet <> 1 Then
                    ' A left-click pick needs object-select mode, no selected tracks and the
                    ' waiting flag. RowC is 0 on a miss, and the mode is cleared after one pick.
                    If gl_FlSelObjet <> 1 Then Exit Sub
                    If Sais_JNbTbSelLigMult <> 0 Then Exit Sub
                    If gl_FlSelObjet = 0 Then Exit Sub
                    If Sais_FlWaitingDbleClick = 0 Then Exit Sub
                    PSais.PSais_SurClick_Rech1Objet(RowC, Sais_RtPtrTrouve)

                    If RowC = 0 Then Exit Sub

                    gl_ObjPtrEnCours = Sais_RtPtrTrouve
                    gl_Obj_Fl_Encours = 1
                    PSais.PSais_AddObjMult(gl_ObjPtrEnCours)

                    Sais_FlWaitingDbleClick = 0
                    PSais.PSais_Aff_1Obj(gl_ObjPtrEnCours, True)
                    Pic.Image = gl_Bitmap_PicMod
                    Pic.Focus()
                    gl_FlSelObjet = 0
                    Exit Sub
                End If

                'New object
                gl_Frm_Route_Cancel = 1
                ' New-object path, reached with any button while gl_FlNewObjet is 1. The object is
                ' placed at the click, and the table is grown before its count is incremented.
                gl_Trt_Click_Init = 1
                Frm_Route.ShowDialog()
                If gl_Frm_Route_Cancel = 1 Then gl_FlNewObjet = 0 : Exit Sub

                PSais.Sais_Redim_S_Obj(1)
                Sais_Jmax_TbS_Objet = Sais_Jmax_TbS_Objet + 1
                gl_Obj_Fl_Encours = 1
                gl_ObjPtrEnCours = Sais_Jmax_TbS_Objet
                Sais_TbS_Objet(Sais_Jmax_TbS_Objet).DirFicObjet = gl_S_Objet.DirFicObjet
                Sais_TbS_Objet(Sais_Jmax_TbS_Objet).Altitude = gl_S_Objet.Altitude
                Sais_TbS_Objet(Sais_Jmax_TbS_Objet).Chk_AffDetail = gl_S_Objet.Chk_AffDetail
                Sais_TbS_Objet(Sais_Jmax_TbS_Objet).CoeffDim = gl_S_Objet.CoeffDim
                Sais_TbS_Objet(Sais_Jmax_TbS_Objet).Comments = gl_S_Objet.Comments
                Sais_TbS_Objet(Sais_Jmax_TbS_Objet).PosXBmp = Sais_Click_MouseX_cm
                Sais_TbS_Objet(Sais_Jmax_TbS_Objet).PosYBmp = Sais_Click_MouseY_cm
                Sais_TbS_Objet(Sais_Jmax_TbS_Objet).Rotation = gl_S_Objet.Rotation

                ' The object is added even when its file is missing; blObjetExists then records
                ' False, and unlike the edit path no message is shown.
                PSais.Psais_creat_newObj1(gl_S_Objet.DirFicObjet, blObj0001_fileExists, Ptr_Obj1)


                Sais_TbS_Objet(Sais_Jmax_TbS_Objet).blObjetExists = blObj0001_fileExists
                Sais_TbS_Objet(Sais_Jmax_TbS_Objet).PtrTbObj1 = Ptr_Obj1
                PSais.PSais_AddObjMult(Sais_Jmax_TbS_Objet)


                PSais.PSais_Clone_PicMod()
                PSais.PSais_Aff_1Obj(Sais_Jmax_TbS_Objet, True)

                Pic.Image = gl_Bitmap_PicMod
                gl_FlNewObjet = 0
                Exit Sub
            End If

        Else
            'Selection with shift
            If gl_FlTrtRoutes <> 0 Then
                ' Control-click in track-pick mode toggles the hit track. RowB is -1 when the
                ' track is not yet selected, so it is added; otherwise it is removed and redrawn
                ' as unselected.
                If Sais_FlSelRt <> 0 Then
                    If Sais_FlWaitingDbleClick = 0 Then Exit Sub
                    PSais.PSais_SurClick_Rech1Crb(RowD, Sais_RtPtrTrouve)
                    If RowD = 0 Then Exit Sub
                    RowB = PSais.PSais_RechIndiceRtMult(Sais_RtPtrTrouve)
                    If RowB <> -1 Then
                        PSais.PSais_Mod_1Rt_Mult(Sais_RtPtrTrouve, 0)
                        PSais.PSais_Aff_CrbNonTraite(Sais_RtPtrTrouve)
                        Pic.Image = gl_Bitmap_PicMod
                        ' Removing the last selected track also clears the current-track flag.
                        If Sais_JNbTbSelLigMult = 0 Then
                            Sais_Rt_Fl_EnCours = 0
                            Exit Sub
                        End If
                    Else
                        Sais_RtPtrEnCours = Sais_RtPtrTrouve
                        Sais_Rt_Fl_EnCours = 1
                        PSais.PSais_AddRtMult(Sais_RtPtrEnCours)
                        ' Adding re-arms the waiting flag and keeps pick mode on, so further
                        ' Control-clicks keep extending the selection.
                        Sais_FlWaitingDbleClick = 1
                        PSais.PSais_Aff_1CrbeSel(Sais_RtPtrEnCours)
                        Pic.Image = gl_Bitmap_PicMod
                        Sais_FlSelRt = 1
                        Sais_RtPt_Fl_EnCours = 0
                        Exit Sub
                    End If
                Else
                    ' Control-click in point mode toggles the vertex nearest the click, but only
                    ' when exactly one track is selected and it has points.
                    If Sais_FlSelRtPt = 0 Then Exit Sub
                    If Sais_JNbTbSelLigMult <> 1 Then Exit Sub
                    Sais_RtPtrEnCours = PSais.PSais_RechLaCrbeSelect()
                    If Sais_RtPtrEnCours = -1 Then Exit Sub
                    If Sais_TbRt(Sais_RtPtrEnCours).NbPts = 0 Then Exit Sub
                    PtrDeb = Sais_TbRt(Sais_RtPtrEnCours).PtrDeb
                    PtrFin = Sais_TbRt(Sais_RtPtrEnCours).PtrFin
                    Diffmin = 9.999999999999E+12
                    JTempRt_Mx = PtrDeb
                    Fl_Rt_Extr_Norm = 0
                    Do
                        PSais.Psais_Pix_Ref_Vers_Pic(Sais_TbRtPt(JTempRt_Mx).X, Sais_TbRtPt(JTempRt_Mx).Y, xp, YP)
                        Diff = Math.Pow((Sais_Click_MouseX - xp), 2) + Math.Pow((Sais_Click_MouseY - YP), 2)

                        If Diff < Diffmin Then
                            Sais_RtPt_Ptr_EnCours = JTempRt_Mx
                            Diffmin = Diff
                            Fl_Rt_Extr_Norm = 1
                        End If
                        If JTempRt_Mx = PtrFin Then Exit Do
                        JTempRt_Mx = Sais_TbRtPt(JTempRt_Mx).PtrSuiv
                    Loop

                    ' Fl_Rt_Extr_Norm stays 0 only if no vertex scored below the start value, and
                    ' then nothing is toggled.
                    If Fl_Rt_Extr_Norm = 0 Then Exit Sub
                    ' Deselecting clears the point's marks, repaints PicMod from gl_Bitmap_PicOr
                    ' over the client area, and redraws the remaining selections.
                    If PSais.PSais_VerPtRtAlreadySelected(Sais_RtPt_Ptr_EnCours) = 1 Then
                        PSais.PSais_Mod_1RtPt_Mult_Ln(Sais_RtPt_Ptr_EnCours, 0, 0)
                        PSais.PSais_Mod_1RtPt_Mult(Sais_RtPt_Ptr_EnCours, 0, 0)
                        gl_Graphics_Bitmap_PicMod.DrawImage(gl_Bitmap_PicOr, New Rectangle(0, 0, Pic.ClientRectangle.Width, Pic.ClientRectangle.Height), New Rectangle(0, 0, Pic.ClientRectangle.Width, Pic.ClientRectangle.Height), System.Drawing.GraphicsUnit.Pixel)
                        PSais.PSais_Aff_Ttes_Crbes_Sel()
                        PSais.PSais_Aff_CrbPt_Sel()
                        Pic.Image = gl_Bitmap_PicMod
                        Exit Sub
                    End If

                    ' The working bitmap is refreshed only when the point selection table is
                    ' empty, so later points are drawn over the existing highlights.
                    If Sais_JMaxTbSelPtsMult = 0 Then
                        PSais.PSais_Clone_PicMod()
                    End If

                    PSais.pSais_AddRtPtMult(Sais_RtPt_Ptr_EnCours)

                    PSais.PSais_Aff_CrbPt_Sel()
                    Pic.Image = gl_Bitmap_PicMod
                    ' These flags make the next plain left click in point mode either re-pick a
                    ' vertex (one point selected) or start a group drag at the multi-point code
                    ' (several selected).
                    Sais_FlWaitingDbleClick = 1
                    Sais_RtPt_Fl_EnCours = 1
                    Sais_FlAttenteClick = 1
                    Sais_FlSelRtPt = 1
                    Exit Sub
                End If
            ElseIf gl_FlTrtObjets <> 0 Then

                ' Control-click in object mode applies the same toggle to objects. RowF is -1 for
                ' an unselected object, and removing the last one clears gl_Obj_Fl_Encours.
                If gl_FlSelObjet = 0 Then Exit Sub
                If Sais_FlWaitingDbleClick = 0 Then Exit Sub
                PSais.PSais_SurClick_Rech1Objet(RowC, Sais_RtPtrTrouve)
                If RowC = 0 Then Exit Sub
                RowF = PSais.PSais_RechIndiceObjMult(Sais_RtPtrTrouve)

                If RowF <> -1 Then
                    PSais.PSais_Mod_1Obj_Mult(Sais_RtPtrTrouve, 0)
                    PSais.PSais_Aff_1Obj(Sais_RtPtrTrouve, False)

                    Pic.Image = gl_Bitmap_PicMod
                    If Sais_JNbTbSelObjMult = 0 Then
                        gl_Obj_Fl_Encours = 0
                        Exit Sub
                    End If
                Else
                    gl_ObjPtrEnCours = Sais_RtPtrTrouve
                    gl_Obj_Fl_Encours = 1
                    PSais.PSais_AddObjMult(gl_ObjPtrEnCours)
                    Sais_FlWaitingDbleClick = 1

                    PSais.PSais_Aff_1Obj(gl_ObjPtrEnCours, True)
                    Pic.Image = gl_Bitmap_PicMod
                    gl_FlSelObjet = 1
                    Exit Sub
                End If

            End If
        End If

    End Sub

#End Region
#End Region
End Class
