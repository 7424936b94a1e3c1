Option Strict Off
Option Explicit On
Partial Public Class Frm
	Inherits System.Windows.Forms.Form

	Private Sub Cmd_Sup_Route_Ou_Pt_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cmd_Sup_Route_Ou_Pt.Click
		If Gl_Inhibe_Api = 1 Then Exit Sub
		Dim J, K As Integer
		Dim PSuiv, PPrec As Integer
		If Gl_FlTrtRoutes <> 0 Then 'route

			If Sais_Rt_Fl_EnCours = 0 Then Exit Sub


			'Si on est en train de supprimer un point de route
			If Sais_RtPt_Fl_EnCours = 1 Then
				' Point deletion skips the confirmation here and asks only when a route's last
				' point would go.
				GoTo L1
			End If
			Gl_ResFicerr = AffErreur(20)
			' No cancels the deletion.
			If Gl_ResFicerr = MsgBoxResult.No Then Exit Sub
			'boucle le temps de trouve TOUS les Pts sélectionné
L0:
			If Sais_JNbTbSelLigMult = 0 Then Exit Sub

			For J = 1 To Sais_JMaxTbSelLigMult
				If Sais_TbSelLigMult(J).Fl_Used = 1 Then
					If Sais_JMaxRt = 1 Then
						Sais_JMaxRt = 0
					Else
						' The entries above the deleted route are shifted down one slot to keep
						' the table packed from 1.
						For K = Sais_TbSelLigMult(J).Ptr To Sais_JMaxRt - 1
							Sais_TbRt(K) = Sais_TbRt(K + 1)
						Next K
						Sais_JMaxRt = Sais_JMaxRt - 1
					End If

					' This runs only after the table has been shifted, and before this selection
					' entry is cleared.
					Call PSais_ModPtr_LigMult_Sur_Suppress(J)

					Sais_TbSelLigMult(J).Ptr = 0
					Sais_TbSelLigMult(J).Fl_Used = 0
				End If
			Next J
			Sais_JNbTbSelLigMult = 0 'nb d'éléments sélectionnés
			Sais_JMaxTbSelLigMult = 0 'dernière ligne occupé de la table de sélect
			Sais_Rt_Fl_EnCours = 0
			Sais_RtPtrEnCours = 0

			Sais_RtPt_Fl_EnCours = 0
			Sais_RtPt_Ptr_EnCours = 0

			Call PSais_RazFlagsDetail()
			Call psais_aff_tout()
			Pic.Focus()

			Sais_FlSelRt = 1
			Sais_Rt_Fl_EnCours = 0

			Sais_FlWaitingDbleClick = 1
			Pic.Focus()
			Exit Sub

			'Si on est en train de supprimer un point de route
L1:

			'faire le tour des multipoints
			'Pour chaque point sélectionnés de la route
			'------Supprimer le Pt
			'------Mettre à jour les ptrs de la Rte
			'------Mettre à jour les ptrs des RtPt
			'------Mettre à jour le nb de point de la route
			'------ Si tout a été supprimée relancer la fonction automatiquement
			If Sais_JNbTbSelLigMult <> 1 Then Exit Sub
			'1 RT is selected
			If Sais_JNbTbSelPtsMult = 0 Then Exit Sub
			'Retrouve la Rte
			Sais_RtPtrEnCours = PSais_RechLaCrbeSelect()
			'boucle normale
			For J = 1 To Sais_JMaxTbSelPtsMult
				If Sais_TbSelPtsMult(J).Fl_Used = 1 Then
					' Removing the only remaining point would leave an empty route, so after a
					' second confirmation the whole route is deleted instead.
					If Sais_TbRt(Sais_RtPtrEnCours).NbPts = 1 Then
						Gl_ResFicerr = AffErreur(20)
						If Gl_ResFicerr = MsgBoxResult.No Then
							Call psais_aff_tout()
							Exit Sub
						End If

						Call PSais_VideTable_RtPtMult()
						Sais_RtPt_Fl_EnCours = 0
						Sais_RtPt_Ptr_EnCours = 0

						' The whole route is deleted through the route path, which still sees the
						' single selected route checked above.
						GoTo L0

					End If

					Sais_RtPt_Ptr_EnCours = Sais_TbSelPtsMult(J).Ptr

					Call PSais_Mod_1RtPt_Mult_Ln(Sais_RtPt_Ptr_EnCours, 0, 0)
					Call PSais_Mod_1RtPt_Mult(Sais_RtPt_Ptr_EnCours, 0, 0)

					'si ptr_en_cours est le début de la route
					If Sais_RtPt_Ptr_EnCours = Sais_TbRt(Sais_RtPtrEnCours).PtrDeb Then
						PSuiv = Sais_TbRtPt(Sais_RtPt_Ptr_EnCours).PtrSuiv
						Sais_TbRt(Sais_RtPtrEnCours).PtrDeb = PSuiv
						Sais_TbRtPt(PSuiv).PtrPrec = 0
						'si ptr_en_cours est la fin de la rte
					ElseIf Sais_RtPt_Ptr_EnCours = Sais_TbRt(Sais_RtPtrEnCours).PtrFin Then
						PSuiv = Sais_TbRtPt(Sais_RtPt_Ptr_EnCours).PtrPrec
						Sais_TbRt(Sais_RtPtrEnCours).PtrFin = PSuiv
						Sais_TbRtPt(PSuiv).PtrSuiv = 0
					Else 'sinon
						PPrec = Sais_TbRtPt(Sais_RtPt_Ptr_EnCours).PtrPrec
						PSuiv = Sais_TbRtPt(Sais_RtPt_Ptr_EnCours).PtrSuiv
						Sais_TbRtPt(PPrec).PtrSuiv = PSuiv
						Sais_TbRtPt(PSuiv).PtrPrec = PPrec
					End If
					' This count must drop for each point, so that the single-point check above
					' fires when the last point is reached.
					Sais_TbRt(Sais_RtPtrEnCours).NbPts = Sais_TbRt(Sais_RtPtrEnCours).NbPts - 1
					Sais_RtPt_Fl_EnCours = 0
					Sais_RtPt_Ptr_EnCours = 0

					Call PSais_RazFlagsDetail()

				End If
			Next
			Call psais_aff_tout()
			Pic.Focus()
		Else
			If Gl_Obj_Fl_Encours = 0 Then Exit Sub
			Gl_ResFicerr = AffErreur(20)
			If Gl_ResFicerr = MsgBoxResult.No Then Exit Sub
			If Sais_JNbTbSelObjMult = 0 Then Exit Sub

			For J = 1 To Sais_JMaxTbSelObjMult
				If Sais_TbSelObjMult(J).Fl_Used = 1 Then
					If Sais_Jmax_TbS_Objet = 1 Then
						Sais_Jmax_TbS_Objet = 0
					Else
						For K = Sais_TbSelObjMult(J).Ptr To Sais_Jmax_TbS_Objet - 1
							Sais_TbS_Objet(K) = Sais_TbS_Objet(K + 1)
						Next K
						Sais_Jmax_TbS_Objet = Sais_Jmax_TbS_Objet - 1
					End If

					Call PSais_ModPtr_objMult_Sur_Suppress(J)

					Sais_TbSelObjMult(J).Ptr = 0
					Sais_TbSelObjMult(J).Fl_Used = 0
				End If
			Next J
			Sais_JNbTbSelObjMult = 0 'nb d'éléments sélectionnés
			Sais_JMaxTbSelObjMult = 0 'dernière ligne occupé de la table de sélect
			Gl_Obj_Fl_Encours = 0
			Gl_ObjPtrEnCours = 0

			Call psais_aff_tout()

			Sais_FlSelRt = 1
			Sais_Rt_Fl_EnCours = 0

			Sais_FlWaitingDbleClick = 1
			Pic.Focus()
		End If
	End Sub

End Class
