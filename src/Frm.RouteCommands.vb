' Handles the form's route-editing buttons: starting a new route, entering route or point
' selection, Tab cycling through routes, points or objects, cutting a route at one or two points,
' and duplicating the selected routes. The handlers take no data from their parameters and work
' only on shared state. This includes the route table Sais_TbRt, whose entries give NbPts and the
' PtrDeb and PtrFin slots of a chain in the point table Sais_TbRtPt. That chain is linked by
' PtrPrec and PtrSuiv, with 0 meaning no link. The shared state also includes the selection tables
' and the mode flags. Handlers typically return at once while Gl_Inhibe_Api is 1, set flags for
' the next mouse action, redraw with psais_aff_tout and give focus back to Pic.
Option Strict Off
Option Explicit On

Partial Public Class Frm
    Inherits System.Windows.Forms.Form
#Region "Evènements"
    ''' <summary>
    ''' Delegates entirely to PSais and, unlike the other handlers here, does not check
    ''' Gl_Inhibe_Api.
    ''' </summary>
    Private Sub Cmd_Saisie_Routes_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cmd_Saisie_Routes.Click
        PSais.Pcmd_Saisie_Routes()
    End Sub

    Private Sub Cmd_New_Route_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cmd_New_Route.Click
        If Gl_Inhibe_Api = 1 Then Exit Sub
        ' Ends the current edit and clears the route selection and detail flags before raising
        ' Sais_FlNewRt, so the new route starts with nothing selected.
        PSais.PSais_FinSituation()
        PSais.PSais_VideTable_RtMult()
        PSais.PSais_RazFlagsDetail()
        Sais_FlNewRt = 1
        ' No double-click is awaited in new-route mode, unlike route selection.
        Sais_FlWaitingDbleClick = 0
        PSais.psais_aff_tout()
        Pic.Focus()
    End Sub

    Private Sub Cmd_Sel_Route_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cmd_Sel_Route.Click
        If Gl_Inhibe_Api = 1 Then Exit Sub
        PSais.PSais_FinSituation()
        PSais.PSais_VideTable_RtMult()
        ' The display is refreshed once here after the selection is cleared, and again below once
        ' the selection flags are set.
        PSais.psais_aff_tout()
        Sais_FlSelRt = 1
        ' No route is current until the user double-clicks one on Pic.
        Sais_Rt_Fl_EnCours = 0
        Sais_FlWaitingDbleClick = 1
        PSais.psais_aff_tout()
        Pic.Focus()
    End Sub

    Private Sub Cmd_Tabul_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cmd_Tabul.Click
        Dim I As Integer
        Dim PtrStop As Integer
        Dim Px As Double
        Dim Py As Double
        Dim DebBcle As Integer
        Dim PtrRtPt As Integer
        Dim PtrDeb As Integer
        Dim PtrFin As Integer
        Dim no As Integer

        If Gl_Inhibe_Api = 1 Then Exit Sub

        ' Tab does nothing while Sais_InhibitMove_Termine is 0.
        If Sais_InhibitMove_Termine = 0 Then Exit Sub

        ' In route mode Tab cycles routes, or the points of the current route when a point is
        ' being edited; otherwise it cycles objects further down.
        If Gl_FlTrtRoutes Then

            ' With no route selected, the search starts at route 1.
            If Sais_JNbTbSelLigMult = 0 Then
                If Sais_JMaxRt = 0 Then
                    Pic.Focus()
                    Exit Sub
                End If
                DebBcle = 1
                PtrStop = DebBcle
            Else

                ' Cycling is defined only from a single selected route, so with several selected
                ' Tab does nothing.
                If Sais_JNbTbSelLigMult > 1 Then
                    Pic.Focus()
                    Exit Sub
                End If

                ' A current point switches Tab to stepping along that route's points.
                If Sais_RtPt_Fl_EnCours = 1 Then GoTo seulementlespoints
                ' Starts just after the current route, wrapping to 1 after the last; e.g. with 3
                ' routes and route 2 current, the search checks 3, then 1, then 2 itself.
                If Sais_RtPtrEnCours = Sais_JMaxRt Then
                    DebBcle = 1
                    PtrStop = DebBcle
                Else
                    DebBcle = Sais_RtPtrEnCours + 1
                    PtrStop = DebBcle
                End If
            End If

            ' Routes with NbPts = 0 are skipped. The search wraps from Sais_JMaxRt to 1 and stops
            ' when it comes back to PtrStop.
            I = DebBcle
            Do
                If Sais_TbRt(I).NbPts Then Exit Do
                If I = Sais_JMaxRt Then
                    I = 1
                Else
                    I = I + 1
                End If
                ' Each route is tested before this stop check, so the current route can be picked
                ' again if it is the only one with points; if every route is empty the handler
                ' returns without touching selection or focus.
                If I = PtrStop Then Exit Sub
            Loop

            ' The found route replaces the whole route selection and becomes current, with the
            ' route and point selection modes cleared.
            PSais_VideTable_RtMult()
            no = I
            PSais_AddRtMult(no)
            Sais_Rt_Fl_EnCours = 1
            Sais_RtPtrEnCours = I
            Sais_FlWaitingDbleClick = 0
            Sais_FlSelRt = 0
            Sais_RtPt_Fl_EnCours = 0
            PtrDeb = Sais_TbRt(Sais_RtPtrEnCours).PtrDeb
            ' Recentres the view on the route's first point before redrawing.
            PSais_CalcCenterScreen_Pt(PtrDeb)
            psais_aff_tout()
            Pic.Focus()
            Exit Sub
seulementlespoints:
            ' Point cycling needs exactly one selected point, and a one-point route has nothing to
            ' step to.
            If Sais_JNbTbSelPtsMult <> 1 Then Exit Sub
            If Sais_TbRt(Sais_RtPtrEnCours).NbPts = 1 Then
                Pic.Focus()
                Exit Sub
            End If
            PtrDeb = Sais_TbRt(Sais_RtPtrEnCours).PtrDeb
            PtrFin = Sais_TbRt(Sais_RtPtrEnCours).PtrFin
            PtrRtPt = Sais_RtPt_Ptr_EnCours

            ' Steps to the next point, wrapping from the last point to the first; e.g. on a chain
            ' A-B-C with C selected, Tab selects A.
            If PtrRtPt = PtrFin Then
                PtrRtPt = PtrDeb
            Else
                PtrRtPt = Sais_TbRtPt(PtrRtPt).PtrSuiv
            End If
            PSais_FinSituation()
            Sais_FlSelRtPt = 1
            Sais_RtPt_Fl_EnCours = 1
            Sais_FlAttenteClick = 1
            Sais_FlWaitingDbleClick = 0
            Sais_RtPt_Ptr_EnCours = PtrRtPt
            PSais_AddRtPtMult(Sais_RtPt_Ptr_EnCours)
            ' Px and Py receive the new point's position in Pic pixels; the view is recentred only
            ' when that position falls outside Pic's client rectangle, so stepping through visible
            ' points does not scroll.
            Psais_Pix_Ref_Vers_Pic(Sais_TbRtPt(Sais_RtPt_Ptr_EnCours).X, Sais_TbRtPt(Sais_RtPt_Ptr_EnCours).Y, Px, Py)

            If Px >= 0 And Px < Pic.ClientRectangle.Width And Py >= 0 And Py < Pic.ClientRectangle.Height Then
                psais_aff_tout()
            Else
                PSais_CalcCenterScreen_Pt(Sais_RtPt_Ptr_EnCours)
                psais_aff_tout()
            End If
            ' The selected point is drawn after the full redraw onto Gl_Bitmap_PicMod, which is
            ' then shown in Pic.
            PSais_Aff_CrbPt_Sel()
            Pic.Image = Gl_Bitmap_PicMod
            Pic.Focus()
            Exit Sub
        End If

        ' For objects there is no search for usable entries: the next index is taken directly,
        ' wrapping from Sais_Jmax_TbS_Objet to 1.
        If Sais_JNbTbSelObjMult = 0 Then
            If Sais_Jmax_TbS_Objet = 0 Then
                Pic.Focus()
                Exit Sub
            End If
            DebBcle = 1
            PtrStop = DebBcle
        Else
            If Sais_JNbTbSelObjMult > 1 Then
                Pic.Focus()
                Exit Sub
            End If
            If Gl_ObjPtrEnCours = Sais_Jmax_TbS_Objet Then
                DebBcle = 1
                PtrStop = DebBcle
            Else
                DebBcle = Gl_ObjPtrEnCours + 1
            End If
        End If

        ' The chosen object replaces the object selection, becomes current and is centred on
        ' screen.
        PSais_VideTable_ObjMult()
        no = DebBcle
        PSais_AddObjMult(no)
        Gl_Obj_Fl_Encours = 1
        Gl_ObjPtrEnCours = DebBcle
        Sais_FlWaitingDbleClick = 0
        Gl_FlSelObjet = 0
        PSais_CalcCenterScreen_Obj(Gl_ObjPtrEnCours)
        psais_aff_tout()
        Pic.Focus()
    End Sub

    Private Sub Cmd_Sel_Pt_Route_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cmd_Sel_Pt_Route.Click
        If Gl_Inhibe_Api = 1 Then Exit Sub
        ' Leaves route selection mode whatever the outcome of the checks below.
        Sais_FlSelRt = 0
        If Sais_JNbTbSelLigMult <> 1 Then Exit Sub
        ' -1 means no selected route was found; ground textures and tracks cannot have their
        ' points selected.
        Sais_RtPtrEnCours = PSais_RechLaCrbeSelect()
        If Sais_RtPtrEnCours = -1 Then Exit Sub
        If Sais_TbRt(Sais_RtPtrEnCours).TypeObjet = TypeObjet.E_TextureSol Then Exit Sub
        If Sais_TbRt(Sais_RtPtrEnCours).TypeObjet = TypeObjet.E_Piste Then Exit Sub
        PSais_FinSituation()
        ' Waits for a double-click and a click on Pic to pick the point, so no point is current
        ' yet.
        Sais_FlSelRtPt = 1
        Sais_RtPt_Fl_EnCours = 0
        Sais_FlWaitingDbleClick = 1
        Sais_FlAttenteClick = 1
        psais_aff_tout()
        Pic.Focus()
    End Sub

    Private Sub Cmd_Ins_Pt_Route_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cmd_Ins_Pt_Route.Click
        If Gl_Inhibe_Api = 1 Then Exit Sub
        Sais_FlSelRt = 0
        If Sais_JNbTbSelLigMult <> 1 Then Exit Sub
        ' Uses Sais_RtPtrEnCours directly as the selected route, with the same exclusion of ground
        ' textures and tracks as point selection.
        If Sais_TbRt(Sais_RtPtrEnCours).TypeObjet = TypeObjet.E_TextureSol Then Exit Sub
        If Sais_TbRt(Sais_RtPtrEnCours).TypeObjet = TypeObjet.E_Piste Then Exit Sub
        PSais_FinSituation()
        ' Inserting needs two existing points; the current edit has already been ended even when
        ' this check exits.
        If Sais_TbRt(Sais_RtPtrEnCours).NbPts < 2 Then Exit Sub
        Sais_FlInsRtPt = 1
        Sais_FlWaitingDbleClick = 1
        psais_aff_tout()
        Pic.Focus()
    End Sub

    Private Sub Cmd_Extr_Pt_Route_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cmd_Extr_Pt_Route.Click
        If Gl_Inhibe_Api = 1 Then Exit Sub
        Sais_FlSelRt = 0
        If Sais_JNbTbSelLigMult <> 1 Then Exit Sub
        If Sais_TbRt(Sais_RtPtrEnCours).TypeObjet = TypeObjet.E_TextureSol Then Exit Sub
        If Sais_TbRt(Sais_RtPtrEnCours).TypeObjet = TypeObjet.E_Piste Then Exit Sub
        PSais_FinSituation()
        PSais_FinSituation()
        ' Enters Sais_FlExtrRtPt mode with Sais_FlRt_1erExtrFait cleared, waiting for a
        ' double-click on Pic.
        Sais_FlExtrRtPt = 1
        Sais_FlRt_1erExtrFait = 0
        Sais_FlWaitingDbleClick = 1
        psais_aff_tout()
        Pic.Focus()
    End Sub

    ''' <summary>
    ''' Cuts the selected route into new routes at one selected point or between two, building each
    ''' piece from fresh copies of its points.
    ''' </summary>
    Private Sub Cmd_CpeLig_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cmd_CpeLig.Click
        Dim NoRt As Integer
        Dim NoCrbSel As Integer
        Dim PtrDeb As Integer
        Dim I As Integer
        Dim N_NbPts As Integer
        Dim XPtrCrbMAx As Integer
        Dim PtDeb As Integer
        Dim ptFin As Integer
        Dim Pt As Integer
        Dim Pt2 As Integer
        Dim PtrFin As Integer
        If Gl_Inhibe_Api = 1 Then Exit Sub
        If Sais_Rt_Fl_EnCours = 0 Then Exit Sub
        If Sais_JNbTbSelLigMult <> 1 Then Exit Sub

        ' NoRt keeps this index while the new routes are appended after it.
        NoCrbSel = PSais_RechLaCrbeSelect()
        If Sais_TbRt(NoCrbSel).TypeObjet = TypeObjet.E_TextureSol Then Exit Sub
        If Sais_TbRt(NoCrbSel).TypeObjet = TypeObjet.E_Piste Then Exit Sub
        NoRt = NoCrbSel
        PtrDeb = Sais_TbRt(NoCrbSel).PtrDeb
        PtrFin = Sais_TbRt(NoCrbSel).PtrFin
        If Sais_TbRt(NoCrbSel).NbPts < 4 Then Exit Sub  'detect 4 pts mini avant fprim de ptdeb
        If Sais_JNbTbSelPtsMult <> 1 And Sais_JNbTbSelPtsMult <> 2 Then Exit Sub

        ' With one selected point, PtDeb receives it; cutting at the route's first or last point
        ' is refused.
        If Sais_JNbTbSelPtsMult = 1 Then
            PSais_Recup_Ptr_2Pts_Selected(PtDeb, ptFin)
            If PtDeb = PtrDeb Or PtDeb = PtrFin Then Exit Sub

            N_NbPts = 1
            ' Appends a route that takes route NoRt's fields, then gets the next number from
            ' Sais_RtNr_Max and an empty chain.
            Sais_RedimRt(N_NbPts)
            Sais_JMaxRt = Sais_JMaxRt + 1
            Sais_RtNr_Max = Sais_RtNr_Max + 1
            Sais_TbRt(Sais_JMaxRt) = Sais_TbRt(NoRt)
            Sais_TbRt(Sais_JMaxRt).Nr = Sais_RtNr_Max
            Sais_TbRt(Sais_JMaxRt).NbPts = 0
            N_NbPts = 0
            Sais_RedimRtPt(N_NbPts)
            Sais_JMaxRtPt = Sais_JMaxRtPt + 1
            ' Its first point is a fresh slot at the end of Sais_TbRtPt that holds the cut point's
            ' coordinates.
            Sais_TbRt(Sais_JMaxRt).PtrDeb = Sais_JMaxRtPt
            Sais_TbRt(Sais_JMaxRt).PtrFin = Sais_JMaxRtPt
            Sais_TbRtPt(Sais_JMaxRtPt).PtrPrec = 0
            Sais_TbRtPt(Sais_JMaxRtPt).PtrSuiv = 0
            Sais_TbRtPt(Sais_JMaxRtPt).X = Sais_TbRtPt(PtDeb).X
            Sais_TbRtPt(Sais_JMaxRtPt).Y = Sais_TbRtPt(PtDeb).Y ''1 fait
            Sais_TbRt(Sais_JMaxRt).NbPts = Sais_TbRt(Sais_JMaxRt).NbPts + 1

            ' Copies from the cut point to the original last point, then wraps, copies the first
            ' point and stops; e.g. A-B-C-D-E cut at C gives C-D-E-A. Each copy lands in the slot
            ' right after the previous one, which is why slot JMaxRtPt - 1 is linked as its
            ' predecessor.
            Pt = PtDeb

            Do
                If Pt = PtrDeb Then Exit Do
                If Pt = PtrFin Then
                    Pt = PtrDeb
                Else
                    Pt = Sais_TbRtPt(Pt).PtrSuiv
                End If

                N_NbPts = 0
                Sais_RedimRtPt(N_NbPts)
                Sais_JMaxRtPt = Sais_JMaxRtPt + 1
                Sais_TbRt(Sais_JMaxRt).PtrFin = Sais_JMaxRtPt
                Sais_TbRtPt(Sais_JMaxRtPt - 1).PtrSuiv = Sais_JMaxRtPt
                Sais_TbRtPt(Sais_JMaxRtPt).PtrPrec = Sais_JMaxRtPt - 1
                Sais_TbRtPt(Sais_JMaxRtPt).PtrSuiv = 0
                Sais_TbRtPt(Sais_JMaxRtPt).X = Sais_TbRtPt(Pt).X
                Sais_TbRtPt(Sais_JMaxRtPt).Y = Sais_TbRtPt(Pt).Y
                Sais_TbRt(Sais_JMaxRt).NbPts = Sais_TbRt(Sais_JMaxRt).NbPts + 1

            Loop

            ' Shortens the original route back to the cut point, walking backwards from the point
            ' before the last. For A-B-C-D-E cut at C, this visits D and then C, unlinks their
            ' successors and lowers NbPts from 5 to 3, leaving A-B-C with C as PtrFin.
            Pt = Sais_TbRtPt(PtrFin).PtrPrec

            Do

                Sais_TbRt(NoRt).NbPts = Sais_TbRt(NoRt).NbPts - 1
                Sais_TbRtPt(Pt).PtrSuiv = 0
                If Pt = PtDeb Then Exit Do
                Pt = Sais_TbRtPt(Pt).PtrPrec

            Loop

            Sais_TbRt(NoRt).PtrFin = PtDeb
            ' The point selection is emptied and the original, shortened route stays current.
            PSais_VideTable_RtPtMult()
            PSais_RazFlagsDetail()
            Sais_RtPtrEnCours = NoRt
            Sais_Rt_Fl_EnCours = 1
            Sais_FlWaitingDbleClick = 0
            psais_aff_tout()
        Else
            ' choix de 2 pts
            PSais_Recup_Ptr_2Pts_Selected(PtDeb, ptFin)
            ' Two points that are the route's two ends, in either order, give nothing to cut.
            If (PtDeb = PtrDeb And ptFin = PtrFin) Or (ptFin = PtrDeb And PtDeb = PtrFin) Then Pic.Focus() : Exit Sub

            ' Also refused when the two points are neighbours in the chain, with ptFin just before
            ' or just after PtDeb.
            If Sais_TbRtPt(PtDeb).PtrPrec <> 0 AndAlso Sais_TbRtPt(ptFin).PtrSuiv = PtDeb Then Pic.Focus() : Exit Sub
            If Sais_TbRtPt(PtDeb).PtrSuiv <> 0 AndAlso Sais_TbRtPt(ptFin).PtrPrec = PtDeb Then Pic.Focus() : Exit Sub

            ' The first new route runs from PtDeb forward to ptFin, wrapping from the last point
            ' to the first; e.g. for A-B-C-D-E it is B-C-D when PtDeb is B and ptFin is D, and
            ' D-E-A-B when PtDeb is D and ptFin is B.
            N_NbPts = 1
            Sais_RedimRt(N_NbPts)
            Sais_JMaxRt = Sais_JMaxRt + 1
            Sais_RtNr_Max = Sais_RtNr_Max + 1
            Sais_TbRt(Sais_JMaxRt) = Sais_TbRt(NoRt)
            Sais_TbRt(Sais_JMaxRt).Nr = Sais_RtNr_Max
            Sais_TbRt(Sais_JMaxRt).NbPts = 0
            N_NbPts = 0
            Sais_RedimRtPt(N_NbPts)
            Sais_JMaxRtPt = Sais_JMaxRtPt + 1
            Sais_TbRt(Sais_JMaxRt).PtrDeb = Sais_JMaxRtPt
            Sais_TbRt(Sais_JMaxRt).PtrFin = Sais_JMaxRtPt
            Sais_TbRtPt(Sais_JMaxRtPt).PtrPrec = 0
            Sais_TbRtPt(Sais_JMaxRtPt).PtrSuiv = 0
            Sais_TbRtPt(Sais_JMaxRtPt).X = Sais_TbRtPt(PtDeb).X
            Sais_TbRtPt(Sais_JMaxRtPt).Y = Sais_TbRtPt(PtDeb).Y ''1 fait
            Sais_TbRt(Sais_JMaxRt).NbPts = Sais_TbRt(Sais_JMaxRt).NbPts + 1

            Pt = PtDeb

            Do

                If Pt = ptFin Then Exit Do
                If Pt = PtrFin Then
                    Pt = PtrDeb
                Else
                    Pt = Sais_TbRtPt(Pt).PtrSuiv
                End If

                N_NbPts = 0
                Sais_RedimRtPt(N_NbPts)
                Sais_JMaxRtPt = Sais_JMaxRtPt + 1
                Sais_TbRt(Sais_JMaxRt).PtrFin = Sais_JMaxRtPt
                Sais_TbRtPt(Sais_JMaxRtPt - 1).PtrSuiv = Sais_JMaxRtPt
                Sais_TbRtPt(Sais_JMaxRtPt).PtrPrec = Sais_JMaxRtPt - 1
                Sais_TbRtPt(Sais_JMaxRtPt).PtrSuiv = 0
                Sais_TbRtPt(Sais_JMaxRtPt).X = Sais_TbRtPt(Pt).X
                Sais_TbRtPt(Sais_JMaxRtPt).Y = Sais_TbRtPt(Pt).Y
                Sais_TbRt(Sais_JMaxRt).NbPts = Sais_TbRt(Sais_JMaxRt).NbPts + 1

            Loop

            ' The second new route runs from ptFin forward back to PtDeb with the same wrap, so
            ' with PtDeb B and ptFin D it is D-E-A-B, and both pieces share the two cut points.
            N_NbPts = 1
            Sais_RedimRt(N_NbPts)
            Sais_JMaxRt = Sais_JMaxRt + 1
            Sais_RtNr_Max = Sais_RtNr_Max + 1
            Sais_TbRt(Sais_JMaxRt) = Sais_TbRt(NoRt)
            Sais_TbRt(Sais_JMaxRt).Nr = Sais_RtNr_Max
            Sais_TbRt(Sais_JMaxRt).NbPts = 0
            N_NbPts = 0
            Sais_RedimRtPt(N_NbPts)
            Sais_JMaxRtPt = Sais_JMaxRtPt + 1
            Sais_TbRt(Sais_JMaxRt).PtrDeb = Sais_JMaxRtPt
            Sais_TbRt(Sais_JMaxRt).PtrFin = Sais_JMaxRtPt
            Sais_TbRtPt(Sais_JMaxRtPt).PtrPrec = 0
            Sais_TbRtPt(Sais_JMaxRtPt).PtrSuiv = 0
            Sais_TbRtPt(Sais_JMaxRtPt).X = Sais_TbRtPt(ptFin).X
            Sais_TbRtPt(Sais_JMaxRtPt).Y = Sais_TbRtPt(ptFin).Y
            Sais_TbRt(Sais_JMaxRt).NbPts = Sais_TbRt(Sais_JMaxRt).NbPts + 1

            Pt = ptFin

            Do

                If Pt = PtDeb Then Exit Do
                If Pt = PtrFin Then
                    Pt = PtrDeb
                Else
                    Pt = Sais_TbRtPt(Pt).PtrSuiv
                End If

                N_NbPts = 0
                Sais_RedimRtPt(N_NbPts)
                Sais_JMaxRtPt = Sais_JMaxRtPt + 1
                Sais_TbRt(Sais_JMaxRt).PtrFin = Sais_JMaxRtPt
                Sais_TbRtPt(Sais_JMaxRtPt - 1).PtrSuiv = Sais_JMaxRtPt
                Sais_TbRtPt(Sais_JMaxRtPt).PtrPrec = Sais_JMaxRtPt - 1
                Sais_TbRtPt(Sais_JMaxRtPt).PtrSuiv = 0 'en fin de pointeurs chainés
                Sais_TbRtPt(Sais_JMaxRtPt).X = Sais_TbRtPt(Pt).X
                Sais_TbRtPt(Sais_JMaxRtPt).Y = Sais_TbRtPt(Pt).Y
                Sais_TbRt(Sais_JMaxRt).NbPts = Sais_TbRt(Sais_JMaxRt).NbPts + 1

            Loop

            If Sais_JMaxRt = 1 Then
                Sais_JMaxRt = 0
            Else
                ' Removes the original route by moving every later entry, including both new
                ' routes, down one place, so the pieces end at Sais_JMaxRt - 1 and Sais_JMaxRt.
                For I = NoRt To Sais_JMaxRt - 1
                    Sais_TbRt(I) = Sais_TbRt(I + 1)
                Next I
                Sais_JMaxRt = Sais_JMaxRt - 1
            End If
            ' All selections are emptied and the second piece becomes the only selected and
            ' current route.
            PSais_Vide_TablesMult()
            PSais_RazFlagsDetail()
            PSais_AddRtMult(Sais_JMaxRt)
            Sais_RtPtrEnCours = Sais_JMaxRt
            Sais_Rt_Fl_EnCours = 1
            Sais_FlWaitingDbleClick = 0
            psais_aff_tout()
        End If
        Pic.Focus()
    End Sub

    ''' <summary>
    ''' Duplicates every selected route as a new route appended to Sais_TbRt, each with its own
    ''' copies of the points.
    ''' </summary>
    Private Sub Cmd_DupLig_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cmd_DupLig.Click
        Dim Aa As Integer
        Dim Pt As Integer
        Dim PtrDeb As Integer
        Dim PtrFin As Integer
        Dim I As Integer
        Dim NouvMax As Integer
        Dim N_NbPts As Integer
        If Gl_Inhibe_Api = 1 Then Exit Sub
        If Sais_Rt_Fl_EnCours = 0 Then Exit Sub
        If Sais_JNbTbSelLigMult = 0 Then Exit Sub
        ' Refused while any point is selected; Aa keeps the old route count so that the copies can
        ' be selected afterwards.
        If Sais_JNbTbSelPtsMult <> 0 Then Exit Sub

        Aa = Sais_JMaxRt
        ' Only slots with Fl_Used = 1 hold a selected route; Pt is that route's index here and is
        ' reused below as a point pointer.
        For I = 1 To Sais_JMaxTbSelLigMult
            If Sais_TbSelLigMult(I).Fl_Used = 1 Then
                Pt = Sais_TbSelLigMult(I).Ptr
                PtrDeb = Sais_TbRt(Pt).PtrDeb
                PtrFin = Sais_TbRt(Pt).PtrFin
                N_NbPts = 1
                Sais_RedimRt(N_NbPts)
                Sais_JMaxRt = Sais_JMaxRt + 1
                Sais_RtNr_Max = Sais_RtNr_Max + 1
                ' Recop_Sais_TbRT fills the new entry from route Pt, and its chain is then rebuilt
                ' from scratch.
                Recop_Sais_TbRT(Sais_TbRt, Pt, Sais_JMaxRt)
                Sais_TbRt(Sais_JMaxRt).NbPts = 0
                ' Grows the point table when fewer than NbPts + 5 free slots remain; e.g. with 100
                ' allocated, 90 used and a 10-point route, 105 > 100, so Sais_RedimRtPt is called
                ' with 15.
                If Sais_JAllocTbRtPt < Sais_JMaxRtPt + Sais_TbRt(Pt).NbPts + 5 Then
                    N_NbPts = Sais_TbRt(Pt).NbPts + 5
                    Sais_RedimRtPt(N_NbPts)
                End If
                Sais_JMaxRtPt = Sais_JMaxRtPt + 1
                Sais_TbRt(Sais_JMaxRt).PtrDeb = Sais_JMaxRtPt
                Sais_TbRt(Sais_JMaxRt).PtrFin = Sais_JMaxRtPt
                Sais_TbRtPt(Sais_JMaxRtPt).PtrPrec = 0
                Sais_TbRtPt(Sais_JMaxRtPt).PtrSuiv = 0
                Sais_TbRtPt(Sais_JMaxRtPt).X = Sais_TbRtPt(PtrDeb).X
                Sais_TbRtPt(Sais_JMaxRtPt).Y = Sais_TbRtPt(PtrDeb).Y ''1 fait
                Sais_TbRt(Sais_JMaxRt).NbPts = Sais_TbRt(Sais_JMaxRt).NbPts + 1

                ' Follows PtrSuiv from the first point to the last without wrapping, copying each
                ' point into the next free slot so that the copy's chain is contiguous.
                Pt = PtrDeb

                Do

                    If Pt = PtrFin Then Exit Do
                    Pt = Sais_TbRtPt(Pt).PtrSuiv
                    Sais_JMaxRtPt = Sais_JMaxRtPt + 1
                    Sais_TbRt(Sais_JMaxRt).PtrFin = Sais_JMaxRtPt
                    Sais_TbRtPt(Sais_JMaxRtPt - 1).PtrSuiv = Sais_JMaxRtPt
                    Sais_TbRtPt(Sais_JMaxRtPt).PtrPrec = Sais_JMaxRtPt - 1
                    Sais_TbRtPt(Sais_JMaxRtPt).PtrSuiv = 0
                    Sais_TbRtPt(Sais_JMaxRtPt).X = Sais_TbRtPt(Pt).X
                    Sais_TbRtPt(Sais_JMaxRtPt).Y = Sais_TbRtPt(Pt).Y
                    Sais_TbRt(Sais_JMaxRt).NbPts = Sais_TbRt(Sais_JMaxRt).NbPts + 1

                Loop

            End If
        Next I

        ' The selection is replaced by all the copies, and the last copy becomes the current
        ' route.
        PSais_Vide_TablesMult()
        For NouvMax = Aa + 1 To Sais_JMaxRt
            PSais_AddRtMult(NouvMax)
        Next NouvMax
        PSais_RazFlagsDetail()
        Sais_RtPtrEnCours = Sais_JMaxRt
        Sais_Rt_Fl_EnCours = 1
        Sais_FlWaitingDbleClick = 0
        psais_aff_tout()
        Pic.Focus()
    End Sub


#End Region

End Class
