' Cuts polygons into pieces on a square grid and gives each vertex texture coordinates, copies
' polygon sets between the Apa, Ape, Apf and Apg module tables, and cuts textured polylines into
' ribbon pieces along their length. Each set is a header table whose entries point by PtrDeb and
' PtrFin into a shared point table, with JMax counts of used entries. The grid cutter loads one
' Apa polygon into Ape and cuts it by each horizontal, then each vertical grid line. Each pass
' rebuilds Apf and calls Api_Recop_Apf_Ape before the next line, and the surviving pieces are
' appended to Apg, which Api_Sp_Recop_Apg_Apa can copy back over Apa. Api_Sp_Calc_Poly_Lines reads
' each line's texture settings from the parameter file, builds left and right offset points, and
' slices that band into texture-length pieces before calling the storing routine.
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports System
Imports System.IO

Partial Module Api_Sp

	''' <summary>
	''' The bounding box of polygon Japa is widened to whole grid cells of size wLargeurTexM, with
	''' one extra cell on each side, and the polygon is cut by every grid line in that range. Pieces
	''' with at least three points are appended to Apg with texture coordinates between 0 and 1
	''' inside their cell. Apg is only appended to here, so the caller must reset its counts when it
	''' wants a fresh set.
	''' </summary>
	Public Sub Api_Sp_Decoupe_Polys_Park(ByRef Japa As Integer, ByRef wLargeurTexM As Double, ByRef wResolutionTex As Double, ByRef wDimTex As Double)

		Dim xsol As Double

		Dim PuCo As Integer
		' Crossings of the current grid line with the current piece, filled from index 1 up to
		' PuCo; each holds the edge's two vertex indices, the Api_InterSeg flag and the crossing
		' point.
		Dim PuInt() As st_TInt = New st_TInt(8) {}

		Ape_JMaxTbRt = 0
		Ape_JMaxTbRtPt = 0

		Dim Dx, Dy As Double
		Dim Xsg, YsG As Double
		Dim X As Double

		Dim nn As Double
		Dim x0 As Double
		Dim Xcg, Xcd, Ycg, Ycd As Double

		Dim I, J, Iv As Integer
		Dim P1, P2 As Integer

		Dim flint As Integer

		Dim IntX, IntY As Double

		Dim PStart, PEndi As Integer

		Dim Ix As Integer

		' Sentinels, so the first point inside these bounds replaces both the minimum and the
		' maximum.
		Xcg = 9999999999999.0#
		Ycg = 9999999999999.0#

		Xcd = -9999999999999.0#
		Ycd = -9999999999999.0#

		PStart = Apa_TbRt(Japa).PtrDeb
		PEndi = Apa_TbRt(Japa).PtrFin
		For I = PStart To PEndi
			If Apa_TbRtPt(I).X < Xcg Then
				Xcg = Apa_TbRtPt(I).X
			End If
			If Apa_TbRtPt(I).X > Xcd Then
				Xcd = Apa_TbRtPt(I).X
			End If

			If Apa_TbRtPt(I).Y < Ycg Then
				Ycg = Apa_TbRtPt(I).Y
			End If
			If Apa_TbRtPt(I).Y > Ycd Then
				Ycd = Apa_TbRtPt(I).Y
			End If
		Next I

		' Snaps the box outward to grid lines with one cell of margin: with w = 10, if
		' Mth_PartEnt(2.3) gives 2 then Xcg = 23 becomes 10, and Xcd = 47 becomes 50.
		Xsg = Mth_PartEnt(Xcg / wLargeurTexM) - 1
		Xcg = Xsg * wLargeurTexM
		Xsg = Mth_PartEnt(Xcd / wLargeurTexM) + 1
		Xcd = Xsg * wLargeurTexM

		Ysg = Mth_PartEnt(Ycg / wLargeurTexM) - 1
		Ycg = Ysg * wLargeurTexM
		Ysg = Mth_PartEnt(Ycd / wLargeurTexM) + 1
		Ycd = Ysg * wLargeurTexM

		' Ape now holds only polygon Japa, as entry 1 with its points starting at index 1, ready
		' to be cut.
		Api_Sp_Recop_Apa_Ape(Japa)

		X = Ycg
		Apf_JMaxTbRt = 0
		Apf_JMaxTbRtPt = 0

		' Both tolerances stay zero, so a vertex hit needs exact equality and the duplicate check
		' below merges only identical crossing coordinates.
		Dx = 0
		Dy = 0

		' One pass per horizontal grid line from Ycg upward; each pass cuts every current piece
		' and rebuilds Apf from an empty state.
		Do
			Apf_JMaxTbRt = 0
			Apf_JMaxTbRtPt = 0
			For J = 1 To Ape_JMaxTbRt
				My.Application.DoEvents()
				P1 = Ape_TbRt(J).PtrDeb
				P2 = Ape_TbRt(J).PtrFin
				PuCo = 0
				' Walks every edge and closes the piece from P2 back to P1; a two-point piece is
				' an open segment, so its closing edge is skipped.
				For I = P1 To P2
					If I = P2 Then
						Ix = P1
					Else
						Ix = I + 1
					End If
					If Ape_TbRt(J).NbPts = 2 And I = P2 Then Exit For
					Api_InterSeg_Y(Ape_TbRtPt(I).X, Ape_TbRtPt(I).Y, Ape_TbRtPt(Ix).X, Ape_TbRtPt(Ix).Y, X, Dy, flint, IntX, IntY)
					' Flags 0 (edge parallel to the line) and 1 (line misses the edge) are
					' ignored. A strict crossing (2) or the first hit is recorded. A vertex hit
					' (3) is recorded only if no stored crossing from an edge sharing a vertex
					' lies at the same X, so a vertex reached by two adjacent edges counts once.
					If flint = 0 Or flint = 1 Then
					ElseIf PuCo = 0 Or flint = 2 Then
						PuCo = PuCo + 1
						PuInt(PuCo).P1 = I
						PuInt(PuCo).P2 = Ix
						PuInt(PuCo).FlInt = flint
						PuInt(PuCo).IInt.X = IntX
						PuInt(PuCo).IInt.Y = IntY
					Else
						For Iv = 1 To PuCo
							If I = PuInt(Iv).P1 Or I = PuInt(Iv).P2 Then
								If Math.Abs(IntX - PuInt(Iv).IInt.X) <= Dx Then Exit For
							End If
							If Ix = PuInt(Iv).P1 Or Ix = PuInt(Iv).P2 Then
								If Math.Abs(IntX - PuInt(Iv).IInt.X) <= Dx Then Exit For
							End If
						Next Iv
						' Iv runs past PuCo only when the search above found no matching crossing.
						If Iv > PuCo Then
							PuCo = PuCo + 1
							PuInt(PuCo).P1 = I
							PuInt(PuCo).P2 = Ix
							PuInt(PuCo).FlInt = flint
							PuInt(PuCo).IInt.X = IntX
							PuInt(PuCo).IInt.Y = IntY
						End If
					End If
				Next I
				' With no crossing the piece is copied whole. With one crossing only a two-point
				' segment crossed strictly (not flag 3) is split, and any other piece is copied
				' whole. With two crossings the polygon is split by Api_DecApe_2Poly.
				If PuCo = 0 Then
					Api_Ape_Apf(J, 1, Ape_TbRt(J).NbPts - 1)
				ElseIf PuCo = 1 Then
					If Ape_TbRt(J).NbPts = 2 Then
						If PuInt(1).FlInt = 3 Then
							Api_Ape_Apf(J, 1, Ape_TbRt(J).NbPts - 1)
						Else
							Api_DecApe_2Seg(J, PuInt)
						End If
					Else
						Api_Ape_Apf(J, 1, Ape_TbRt(J).NbPts - 1)
					End If
				ElseIf PuCo = 2 Then
					Api_DecApe_2Poly(J, PuInt)
				End If
			Next J

			Api_Recop_Apf_Ape()

			' The test comes after the cut, so the line at Ycd itself is applied: with Ycg = 10,
			' Ycd = 50 and w = 10, the lines are 10, 20, 30, 40 and 50.
			If X >= Ycd Then
				Exit Do
			End If
			X = X + wLargeurTexM
		Loop

		' The same pass runs with vertical lines from Xcg to Xcd on the pieces left by the
		' horizontal cuts; duplicate vertex hits are matched on Y instead of X.
		x0 = Xcg
		Do
			Apf_JMaxTbRt = 0
			Apf_JMaxTbRtPt = 0

			For J = 1 To Ape_JMaxTbRt
				My.Application.DoEvents()
				P1 = Ape_TbRt(J).PtrDeb
				P2 = Ape_TbRt(J).PtrFin
				PuCo = 0
				For I = P1 To P2
					If I = P2 Then
						Ix = P1
					Else
						Ix = I + 1
					End If
					If Ape_TbRt(J).NbPts = 2 And I = P2 Then Exit For
					Api_InterSeg_X(Ape_TbRtPt(I).X, Ape_TbRtPt(I).Y, Ape_TbRtPt(Ix).X, Ape_TbRtPt(Ix).Y, x0, Dx, flint, IntX, IntY)
					If flint = 0 Or flint = 1 Then
					ElseIf PuCo = 0 Or flint = 2 Then
						PuCo = PuCo + 1
						PuInt(PuCo).P1 = I
						PuInt(PuCo).P2 = Ix
						PuInt(PuCo).FlInt = flint
						PuInt(PuCo).IInt.X = IntX
						PuInt(PuCo).IInt.Y = IntY
					Else
						For Iv = 1 To PuCo
							If I = PuInt(Iv).P1 Or I = PuInt(Iv).P2 Then
								If Math.Abs(IntY - PuInt(Iv).IInt.Y) <= Dy Then Exit For
							End If
							If Ix = PuInt(Iv).P1 Or Ix = PuInt(Iv).P2 Then
								If Math.Abs(IntY - PuInt(Iv).IInt.Y) <= Dy Then Exit For
							End If
						Next Iv
						If Iv > PuCo Then
							PuCo = PuCo + 1
							PuInt(PuCo).P1 = I
							PuInt(PuCo).P2 = Ix
							PuInt(PuCo).FlInt = flint
							PuInt(PuCo).IInt.X = IntX
							PuInt(PuCo).IInt.Y = IntY
						End If
					End If
				Next I
				If PuCo = 0 Then
					Api_Ape_Apf(J, 1, Ape_TbRt(J).NbPts - 1)
				ElseIf PuCo = 1 Then
					If Ape_TbRt(J).NbPts = 2 Then
						If PuInt(1).FlInt = 3 Then
							Api_Ape_Apf(J, 1, Ape_TbRt(J).NbPts - 1)
						Else
							Api_DecApe_2Seg(J, PuInt)
						End If
					Else
						Api_Ape_Apf(J, 1, Ape_TbRt(J).NbPts - 1)
					End If
				ElseIf PuCo = 2 Then
					Api_DecApe_2Poly(J, PuInt)
				End If
			Next J

			Api_Recop_Apf_Ape()

			If x0 >= Xcd Then
				Exit Do
			End If
			x0 = x0 + wLargeurTexM
		Loop

		' Pieces with fewer than three points are dropped. Each remaining piece gets its own
		' bounding box, used below to decide whether a vertex on a grid line is on the piece's low
		' side or its high side.
		For J = 1 To Ape_JMaxTbRt
			My.Application.DoEvents()
			If Ape_TbRt(J).NbPts < 3 Then Continue For

			P1 = Ape_TbRt(J).PtrDeb
			P2 = Ape_TbRt(J).PtrFin

			Xcg = 9999999999999.0#
			Ycg = 9999999999999.0#

			Xcd = -9999999999999.0#
			Ycd = -9999999999999.0#

			For I = P1 To P2
				If Ape_TbRtPt(I).X < Xcg Then
					Xcg = Ape_TbRtPt(I).X
				End If
				If Ape_TbRtPt(I).X > Xcd Then
					Xcd = Ape_TbRtPt(I).X
				End If

				If Ape_TbRtPt(I).Y < Ycg Then
					Ycg = Ape_TbRtPt(I).Y
				End If
				If Ape_TbRtPt(I).Y > Ycd Then
					Ycd = Ape_TbRtPt(I).Y
				End If
			Next I

			' Appends the piece to Apg with pointers rebased onto Apg's point table; PtrFin starts
			' one below PtrDeb and grows with each copied point.
			Api_Redim_Apg_Rt()
			Apg_JMaxTbRt = Apg_JMaxTbRt + 1
			Apg_TbRt(Apg_JMaxTbRt) = Ape_TbRt(J)
			Apg_TbRt(Apg_JMaxTbRt).PtrDeb = Apg_JMaxTbRtPt + 1
			Apg_TbRt(Apg_JMaxTbRt).PtrFin = Apg_JMaxTbRtPt

			For I = P1 To P2
				Api_Redim_Apg_RtPt()
				Apg_JMaxTbRtPt = Apg_JMaxTbRtPt + 1
				Apg_TbRt(Apg_JMaxTbRt).PtrFin = Apg_TbRt(Apg_JMaxTbRt).PtrFin + 1
				Apg_TbRtPt(Apg_JMaxTbRtPt) = Ape_TbRtPt(I)

				' xsg is the X offset inside the grid cell, wrapped into 0..w when the remainder
				' comes out negative.
				Xsol = Apg_TbRtPt(Apg_JMaxTbRtPt).X
				xsg = Xsol - Mth_PartEnt(Apg_TbRtPt(Apg_JMaxTbRtPt).X / wLargeurTexM) * wLargeurTexM

				If (xsg < 0) Then
					xsg = wLargeurTexM + xsg
				End If

				' nn is the offset in units of wResolutionTex; within 0.2 of 0 or of wDimTex it
				' snaps to the cell border. A border point takes 0 at the piece's minimum X, else
				' w, so a piece ending on a grid line gets TexX 1, not 0. Example: w = 10,
				' wResolutionTex = 0.01, wDimTex = 1000; X = 30 on a piece spanning 20..30 gives
				' nn = 0, xsg = 10, TexX = 1; X = 25 gives nn = 500, TexX = 0.5.
				nn = xsg / wResolutionTex
				If (wDimTex - nn < 0.2 Or nn < 0.2) Then
					xsg = 0
				End If
				If xsg = 0 Then
					If Apg_TbRtPt(Apg_JMaxTbRtPt).X = Xcg Then
						xsg = 0
					Else
						xsg = wLargeurTexM
					End If
				End If

				' The same treatment applies to Y, measured against the piece's minimum Y.
				Xsol = Apg_TbRtPt(Apg_JMaxTbRtPt).Y
				Ysg = Xsol - Mth_PartEnt(Apg_TbRtPt(Apg_JMaxTbRtPt).Y / wLargeurTexM) * wLargeurTexM

				If (Ysg < 0) Then
					Ysg = wLargeurTexM + Ysg
				End If
				nn = Ysg / wResolutionTex
				If (wDimTex - nn < 0.2 Or nn < 0.2) Then
					Ysg = 0
				End If
				If Ysg = 0 Then
					If Apg_TbRtPt(Apg_JMaxTbRtPt).Y = Ycg Then
						Ysg = 0
					Else
						Ysg = wLargeurTexM
					End If
				End If

				Apg_TbRtPt(Apg_JMaxTbRtPt).TexX = xsg / wLargeurTexM
				' TexY is flipped, so offset 0 gives TexY 1 and offset w gives 0.
				Apg_TbRtPt(Apg_JMaxTbRtPt).TexY = 1 - (Ysg / wLargeurTexM)
			Next I
		Next J

	End Sub


	''' <summary>
	''' Replaces the Apa set with the Apg set. When Apa's allocation is not larger than Apg's, its
	''' tables are reallocated without Preserve, with 50 spare headers and 500 spare points. Their
	''' old contents are lost, and every used entry is then overwritten from Apg.
	''' </summary>
	Public Sub Api_Sp_Recop_Apg_Apa()
		Dim ILigne As Integer

		If Apa_JAllocTbRt <= Apg_JAllocTbRt Then
			Apa_JAllocTbRt = Apg_JAllocTbRt + 50
			ReDim Apa_TbRt(Apa_JAllocTbRt + 2)
		End If
		If Apa_JAllocTbRtPt <= Apg_JAllocTbRtPt Then
			Apa_JAllocTbRtPt = Apg_JAllocTbRtPt + 500
			ReDim Apa_TbRtPt(Apa_JAllocTbRtPt + 2)
		End If

		Apa_JMaxTbRt = Apg_JMaxTbRt
		Apa_JMaxTbRtPt = Apg_JMaxTbRtPt

		' When Apg is empty, the counts have already been set to zero and nothing is copied.
		If Apg_JMaxTbRt = 0 Then
			Exit Sub
		End If

		For ILigne = 1 To Apg_JMaxTbRt
			Apa_TbRt(ILigne) = Apg_TbRt(ILigne)
		Next ILigne

		For ILigne = 1 To Apg_JMaxTbRtPt
			Apa_TbRtPt(ILigne) = Apg_TbRtPt(ILigne)
		Next ILigne

	End Sub

	''' <summary>
	''' Empties Ape and loads polygon Japa from Apa as its only entry. The header is copied by
	''' structure assignment, then PtrDeb and PtrFin are rebased so the points occupy 1..NbPts. The
	''' Redim routines are called before each append.
	''' </summary>
	Public Sub Api_Sp_Recop_Apa_Ape(ByRef Japa As Integer)
		Dim I As Integer

		Ape_JMaxTbRt = 0
		Ape_JMaxTbRtPt = 0

		Api_Redim_Ape_Rt()
		Ape_JMaxTbRt = Ape_JMaxTbRt + 1
		Ape_TbRt(Ape_JMaxTbRt) = Apa_TbRt(Japa)
		Ape_TbRt(Ape_JMaxTbRt).PtrDeb = Ape_JMaxTbRtPt + 1
		Ape_TbRt(Ape_JMaxTbRt).PtrFin = Ape_JMaxTbRtPt
		For I = Apa_TbRt(Japa).PtrDeb To Apa_TbRt(Japa).PtrFin
			Api_Redim_Ape_RtPt()
			Ape_TbRt(Ape_JMaxTbRt).PtrFin = Ape_TbRt(Ape_JMaxTbRt).PtrFin + 1
			Ape_JMaxTbRtPt = Ape_JMaxTbRtPt + 1
			Ape_TbRtPt(Ape_JMaxTbRtPt) = Apa_TbRtPt(I)
		Next I

	End Sub

	''' <summary>
	''' Classifies segment (AX1, AY1)-(AX2, AY2) against the vertical line at X. res is 0 for a
	''' vertical segment and 3 when X is within Deltax of an endpoint; that endpoint is returned,
	''' and the first endpoint wins if both qualify. res is 2 when X lies strictly between the
	''' endpoints' X values and 1 otherwise, and for 1 and 2 the point comes from Mth_Inter2D with
	''' the line through (X, -100) and (X, 100).
	''' </summary>
	Public Sub Api_InterSeg_X(ByRef AX1 As Double, ByRef AY1 As Double, ByRef AX2 As Double, ByRef AY2 As Double, ByRef X As Double, ByRef Deltax As Double, ByRef res As Integer, ByRef InterX As Double, ByRef InterY As Double)

		Dim XD1, XD2, XF1, XF2 As Double
		Dim Ires As Integer

		InterX = 0.0#
		InterY = 0.0#

		If AX1 = AX2 Then
			res = 0
			Return
		End If

		XD1 = AX1 - Deltax
		XF1 = AX1 + Deltax
		XD2 = AX2 - Deltax
		XF2 = AX2 + Deltax

		If X >= XD1 And X <= XF1 Then
			InterX = AX1
			InterY = AY1
			res = 3
			Return
		End If

		If X >= XD2 And X <= xf2 Then
			InterX = AX2
			InterY = AY2
			res = 3
			Return
		End If

		Mth_Inter2D(AX1, AY1, AX2, AY2, X, (-100), X, (100), Ires, InterX, InterY)
		' And binds tighter than Or, so this reads as X strictly between AX1 and AX2 in either
		' direction.
		If X > AX1 And X < AX2 Or X < AX1 And X > AX2 Then
			res = 2
		Else
			res = 1
		End If

	End Sub

	''' <summary>
	''' Mirror of Api_InterSeg_X for the horizontal line at Y: res is 0 for a horizontal segment, 3
	''' at an endpoint within DeltaY, 2 for a strict crossing and 1 otherwise.
	''' </summary>
	Public Sub Api_InterSeg_Y(ByRef AX1 As Double, ByRef AY1 As Double, ByRef AX2 As Double, ByRef AY2 As Double, ByRef Y As Double, ByRef DeltaY As Double, ByRef res As Integer, ByRef InterX As Double, ByRef InterY As Double)
		Dim YD1, YF1, YD2, YF2 As Double
		Dim Ires As Integer

		InterX = 0.0#
		InterY = 0.0#

		If AY1 = AY2 Then
			res = 0
			Return
		End If

		YD1 = AY1 - DeltaY
		YF1 = AY1 + DeltaY
		YD2 = AY2 - DeltaY
		YF2 = AY2 + DeltaY

		If Y >= YD1 And Y <= YF1 Then
			InterX = AX1
			InterY = AY1
			res = 3
			Return
		End If

		If Y >= YD2 And Y <= YF2 Then
			InterX = AX2
			InterY = AY2
			res = 3
			Return
		End If

		Mth_Inter2D(AX1, AY1, AX2, AY2, (-100), Y, (100), Y, Ires, InterX, InterY)
		If Y > AY1 And Y < AY2 Or Y < AY1 And Y > AY2 Then
			res = 2
		Else
			res = 1
		End If

	End Sub


	''' <summary>
	''' Api_TbPL3 is emptied first, and Api_Sp_Stocke_Poly_Lines_pour_FichierG runs once after every
	''' line is processed. A line whose settings or texture files are missing is logged, sets
	''' Gl_ErrApiGene to 1 and is skipped.
	''' </summary>
	Public Sub Api_Sp_Calc_Poly_Lines()

		Dim Np As Integer
		Dim Nc As Integer
		Dim Nd As Integer

		Dim Angle As Double
		Dim angler As Double

		Dim I, P1, P2, ILigne, IDescrAut As Integer
		Dim IKmd As Integer
		Dim PtGG, PtDD As PtDbleGD
		Dim PtDbl() As PtDbleGD

		Dim Ok As Boolean
		Dim Ferme As Boolean
		Dim LigneOuverte As Boolean

		Dim TexNom As String

		Dim TkmLTxt, Wdiv, ADiv As Double
		Dim DivTx7, WDivTx7 As Double

		Dim P1xG, P1yG, P2xG, P2yG, P1xD, P1yD, P2xD, P2yD,
				divD, divG, InterX, InterY, InterXD, InterYD, XG1, YG1 As Double

		Dim ttx As Byte

		Dim wtxt, wdata As String

		Dim DATA_TAB() As String
		Dim IbmpWDim As Integer

		Dim LongMes As Double

		Dim xmes1, xmes2, ymes1, ymes2 As Double

		' With no polylines, Api_TbPL3 is left untouched and nothing is stored.
		If Apa_JMaxTbRt = 0 Then Exit Sub

		Api_Jalloc_TbPl3 = 500
		Api_Jmax_TbPL3 = 0
		ReDim Api_TbPL3(Api_Jalloc_TbPl3)

		For ILigne = 1 To Apa_JMaxTbRt
			My.Application.DoEvents()

			IDescrAut = Apa_TbRt(ILigne).PtrDescr
			ttx = Gl_TbLigne(IDescrAut).Opt_Type

			Ferme = Gl_TbLigne(IDescrAut).Chk_Ferme
			' Str puts a leading space before a non-negative number, so Trim is needed to build
			' keys such as Ligne_3.
			wtxt = Trim(Str(ttx))
			wdata = IniReadValue("Lignes", "Ligne_" + wtxt, "", Base_Param)
			If wdata = "" Then
				Gl_ErrApiGene = 1
				PrintLine(Gl_NbFicLog, Sys_Lang("Err0010") + " Ligne_" + wtxt)
				Continue For
			End If
			' Fields used: 0 is the texture base name, 1 to 4 are the texture rectangle as xmes1,
			' ymes1, xmes2, ymes2, and 5 is the line width TkmLTxt; seven fields are required
			' although field 6 is not read here.
			DATA_TAB = wdata.Split(";"c)
			If DATA_TAB.Count < 7 Then
				Gl_ErrApiGene = 1
				PrintLine(Gl_NbFicLog, Sys_Lang("Err0011") + " Ligne_" + wtxt)
				Continue For
			End If

			xmes2 = Val(DATA_TAB(3))
			ymes2 = Val(DATA_TAB(4))
			xmes1 = Val(DATA_TAB(1))
			ymes1 = Val(DATA_TAB(2))

			TkmLTxt = Val(DATA_TAB(5))

			' Both the .dds and the .jpg files must exist; the .jpg is opened only to read its
			' pixel width into IbmpWDim.
			TexNom = Sys_AddSlashDir(Base_Resource) + "Textures_DDS\" + DATA_TAB(0) + ".dds"
			If Not File.Exists(TexNom) Then
				Gl_ErrApiGene = 1
				PrintLine(Gl_NbFicLog, Sys_Lang("Err0012") + " " & TexNom)
				Continue For
			End If

			TexNom = Sys_AddSlashDir(Base_Resource) + "Textures_Jpg\" + DATA_TAB(0) + ".jpg"
			If Not File.Exists(TexNom) Then
				Gl_ErrApiGene = 1
				PrintLine(Gl_NbFicLog, Sys_Lang("Err0012") + " " & TexNom)
				Continue For
			End If

			Dim bmap As System.Drawing.Bitmap = New System.Drawing.Bitmap(TexNom.Replace("\", "/"))
			IbmpWDim = bmap.Width
			bmap.Dispose()
			bmap = Nothing

			' *** creation du tableau gauche droite *******************************
			P1 = Apa_TbRt(ILigne).PtrDeb
			P2 = Apa_TbRt(ILigne).PtrFin

			' PtDbl holds one left/right pair per vertex from index 1; a closed line uses NbPts +
			' 1 entries.
			ReDim PtDbl(Apa_TbRt(ILigne).NbPts + 10)

			I = P1
			Nc = I + 1
			' The 0 call gives the first pair of the first segment's offset edges; the 1 call
			' gives their other end, kept in P2xG..P2yD until the next segment is known.
			Call Api_Sp_Line_Calc_GD_Seg(TkmLTxt, I, Nc, 0, P1xG, P1yG, P1xD, P1yD)
			Np = 1
			PtDbl(Np).XG = P1xG
			PtDbl(Np).YG = P1yG
			PtDbl(Np).XD = P1xD
			PtDbl(Np).YD = P1yD

			Call Api_Sp_Line_Calc_GD_Seg(TkmLTxt, I, Nc, 1, P2xG, P2yG, P2xD, P2yD)

			LigneOuverte = False
			' Each step offsets segment Nc-IKmd and intersects it with the previous offset edges
			' on each side, giving the corner pair at vertex Nc. An open line ends with its last
			' segment's end points; a closed one wraps IKmd to P1. Example, closed triangle:
			' corners at vertices two and three give Np = 2 and 3, and the block below adds vertex
			' one as Np = 4.
			Do
				If Nc = P2 AndAlso (Not Ferme Or Apa_TbRt(ILigne).NbPts < 3) Then
					Np = Np + 1
					PtDbl(Np).XG = P2xG
					PtDbl(Np).YG = P2yG
					PtDbl(Np).XD = P2xD
					PtDbl(Np).YD = P2yD
					LigneOuverte = True
					Exit Do
				End If

				If Nc = P2 Then
					IKmd = P1
				Else
					IKmd = Nc + 1
				End If
				Call Api_Sp_Line_Calc_GD_Seg(TkmLTxt, Nc, IKmd, 0, divG, Wdiv, divD, ADiv)
				Call Api_Sp_Line_Calc_GD_Seg(TkmLTxt, Nc, IKmd, 1, InterX, InterY, InterXD, InterYD)

				Np = Np + 1
				Call Com_Api_Inter2D(P1xG, P1yG, P2xG, P2yG, divG, Wdiv, InterX,
														 InterY, XG1, YG1)
				PtDbl(Np).XG = XG1
				PtDbl(Np).YG = YG1
				Call Com_Api_Inter2D(P1xD, P1yD, P2xD, P2yD, divD, ADiv, InterXD,
														 InterYD, XG1, YG1)
				PtDbl(Np).XD = XG1
				PtDbl(Np).YD = YG1

				' Prépare pour itération suivante
				P1xG = divG
				P1yG = Wdiv
				P1xD = divD
				P1yD = ADiv
				P2xG = InterX
				P2yG = InterY
				P2xD = InterXD
				P2yD = InterYD

				If Nc = P2 Then Exit Do

				I = Nc
				Nc = I + 1
			Loop

			' Closes the band by intersecting the closing segment's edges with the first segment's
			' edges, and writes that corner to both the first and the last entry so the band
			' starts and ends at the same points.
			If Not LigneOuverte Then
				Call Api_Sp_Line_Calc_GD_Seg(TkmLTxt, P1, P1 + 1, 0, divG, Wdiv, divD, ADiv)
				Call Api_Sp_Line_Calc_GD_Seg(TkmLTxt, P1, P1 + 1, 1, InterX, InterY, InterXD, InterYD)
				Np = Np + 1
				Call Com_Api_Inter2D(P1xG, P1yG, P2xG, P2yG, divG, Wdiv, InterX,
														 InterY, XG1, YG1)
				PtDbl(Np).XG = XG1
				PtDbl(Np).YG = YG1
				PtDbl(1).XG = XG1
				PtDbl(1).YG = YG1

				Call Com_Api_Inter2D(P1xD, P1yD, P2xD, P2yD, divD, ADiv, InterXD,
														 InterYD, XG1, YG1)
				PtDbl(Np).XD = XG1
				PtDbl(Np).YD = YG1
				PtDbl(1).XD = XG1
				PtDbl(1).YD = YG1
			End If


			' *** decoupe du polyline
			' init variables
			nc = Np
			' Length of one texture repeat along the line is the rectangle's aspect ratio times
			' the line width: a rectangle of 0..255 by 0..63 with width 2 gives 4 * 2 = 8. WDivTx7
			' is what remains of the current repeat and carries over between band segments.
			DivTx7 = (XMes2 - XMes1 + 1) / (ymes2 - ymes1 + 1) * TkmLTxt
			WDivTx7 = DivTx7
			For Np = 1 To nc - 1

				Nd = Np + 1
				' Api_TbPL1 is the template for every piece of this band segment; PtrDeb is
				' cleared in its copy of the header.
				Api_TbPL1.Rt = Apa_TbRt(ILigne)
				Api_TbPL1.Rt.PtrDeb = 0
				Api_TbPL1.Texture = DATA_TAB(0) + ".dds"
				Api_TbPL1.xTexMin = XMes1
				Api_TbPL1.yTexMin = YMes1
				Api_TbPL1.xTexMax = XMes2
				Api_TbPL1.yTexMax = YMes2
				Api_TbPL1.LargLig = TkmLTxt
				Api_TbPL1.SizeTexture = IbmpWDim

				' The left edge's angle is used to rotate the four corners about (Xc, Yc) into
				' PtGG (start pair) and PtDD (end pair); LongMes is the spread of rotated X
				' between them.
				Call Api_Sp_Calc_Angle_Seg(0.0#, 0.0#, PtDbl(Nd).XG - PtDbl(Np).XG, PtDbl(Nd).YG - PtDbl(Np).YG, Angle)
				Api_TbPL1.Angle = Angle
				Api_TbPL1.PtDeb = PtDbl(Np)
				Api_TbPL1.PtFin = PtDbl(Nd)
				Api_TbPL1.Xc = (Math.Min(Api_TbPL1.PtDeb.XG, Api_TbPL1.PtDeb.XD) + Math.Max(Api_TbPL1.PtFin.XG, Api_TbPL1.PtFin.XD)) / 2
				Api_TbPL1.Yc = (Math.Min(Api_TbPL1.PtDeb.YG, Api_TbPL1.PtDeb.YD) + Math.Max(Api_TbPL1.PtFin.YG, Api_TbPL1.PtFin.YD)) / 2

				angler = Angle_degre_vers_radian(Api_TbPL1.Angle)

				Call Mth_Rotation(angler, PtDbl(Np).XG - Api_TbPL1.Xc, PtDbl(Np).YG - Api_TbPL1.Yc, PtGG.XG, PtGG.YG)
				Call Mth_Rotation(angler, PtDbl(Np).XD - Api_TbPL1.Xc, PtDbl(Np).YD - Api_TbPL1.Yc, PtGG.XD, PtGG.YD)
				Call Mth_Rotation(angler, PtDbl(Nd).XG - Api_TbPL1.Xc, PtDbl(Nd).YG - Api_TbPL1.Yc, PtDD.XG, PtDD.YG)
				Call Mth_Rotation(angler, PtDbl(Nd).XD - Api_TbPL1.Xc, PtDbl(Nd).YD - Api_TbPL1.Yc, PtDD.XD, PtDD.YD)

				LongMes = Math.Max(PtDD.XD, PtDD.XG) - Math.Min(PtGG.XD, PtGG.XG)
				' If the rest of the repeat covers LongMes, the whole segment goes out in mode 1
				' and the remainder carries on. Otherwise a WDivTx7 piece goes out in mode 0 and a
				' new repeat starts. When Api_Sp_Comp_XG_XD is not Ok and the repeat reaches past
				' the nearer end corner, the rest goes out in mode 2. Example: DivTx7 = 8, LongMes
				' = 20 gives 8, 8, then 4 in mode 1, with 4 carried over.
				Do
					If WDivTx7 <= 0.0 Then
						WDivTx7 = DivTx7
					End If
					If WDivTx7 >= LongMes Then
						Call Api_Sp_Gene_Seg_TbPl3(WDivTx7, LongMes, PtGG, PtDD, 1)
						WDivTx7 = WDivTx7 - LongMes
						Exit Do
					Else
						Call Api_Sp_Comp_XG_XD(PtDD.XG, PtDD.XD, Ok)
						If Ok Then
							Call Api_Sp_Gene_Seg_TbPl3(WDivTx7, LongMes, PtGG, PtDD, 0)
							LongMes = LongMes - WDivTx7
							WDivTx7 = 0.0
						Else
							If Math.Min(PtDD.XG, PtDD.XD) - Math.Min(PtGG.XD, PtGG.XG) < WDivTx7 Then
								Call Api_Sp_Gene_Seg_TbPl3(WDivTx7, LongMes, PtGG, PtDD, 2)
								WDivTx7 = 0.0
								Exit Do
							Else
								Call Api_Sp_Gene_Seg_TbPl3(WDivTx7, LongMes, PtGG, PtDD, 0)
								LongMes = LongMes - WDivTx7
								WDivTx7 = 0.0
								Continue Do
							End If
						End If
					End If
				Loop
			Next Np
		Next ILigne
		Erase PtDbl


		My.Application.DoEvents()
		Api_Sp_Stocke_Poly_Lines_pour_FichierG()
		Return

	End Sub

End Module
