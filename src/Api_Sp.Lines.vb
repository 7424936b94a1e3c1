' Builds line geometry in two steps. Api_Sp_Creat_Polys_Lig turns the line-type runs of Sais_TbRt
' into cleaned, oriented point runs in Apa_TbRt/Apa_TbRtPt. Api_Sp_Stocke_Poly_Lines_pour_FichierG
' packs the entries of Api_TbPL3 into frames (wTbFram), shared textures (wTbTex) and shared mesh
' points (wTbPtMesh), and writes each entry's four corners as a run in Apc_TbRt/Apc_TbRtPt.
' Api_Sp_Line_Calc_GD_Seg offsets a segment by half a width to get its left and right corners,
' Com_Api_Inter2D intersects two lines, and the angle routines give a direction in degrees. State
' lives in shared arrays with separate Jmax counters, and each append calls its Redim helper
' before the counter is incremented.
Option Strict Off
Option Explicit On
Partial Module Api_Sp
    'Ecriture dans tampon pour fichierG
    Public Sub Api_Sp_Stocke_Poly_Lines_pour_FichierG()
        'Jmax_TbPL3 est positionné dans SubCalculeLignes
        If Api_Jmax_TbPL3 <> 0 Then
            ' Walks Api_TbPL3 from index 1 and opens a new wTbFram entry each time Rt.Nr changes,
            ' so only consecutive entries with the same number share a frame; each entry adds one
            ' Apc_TbRt run of four points. The buffer is released at the end even when nothing was
            ' stored.
            Dim J As Integer
            Dim Nr As Integer
            Dim JRun As Integer
            Dim JRecT As Integer
            Dim Texture As String
            J = 1
suite05:
            Do
                ' Number of the first entry of the group; the inner loop compares the following
                ' entries against it to find where the frame ends.
                Nr = Api_TbPL3(J).Rt.Nr
                Call Api_Sp_Redim_wTbFram()
                wTbFram_Jmax = wTbFram_Jmax + 1
                wTbFram(wTbFram_Jmax).Nr = Nr
                ' DebApa one past the last stored run with FinApa equal to that last run gives an
                ' empty range (Fin = Deb - 1); each stored run bumps FinApa, so with 7 runs
                ' already stored, a frame of 3 runs covers 8 to 10.
                wTbFram(wTbFram_Jmax).DebApa = Apc_JMaxTbRt + 1
                wTbFram(wTbFram_Jmax).FinApa = Apc_JMaxTbRt
                JRun = Api_TbPL3(J).Rt.PtrDescr
                wTbFram(wTbFram_Jmax).Type_Surface = 3
                Texture = Api_TbPL3(J).Texture
                'recherche si texture existe déja
                If wTbTex_Jmax <> 0 Then
                    For JRecT = 1 To wTbTex_Jmax
                        If Texture = wTbTex(JRecT).Texture Then
                            wTbFram(wTbFram_Jmax).PtrTexture = JRecT
                            GoTo Suite01
                        End If
                    Next
                End If
                Call Api_Sp_Redim_wTbTex()
                wTbTex_Jmax = wTbTex_Jmax + 1
                wTbTex(wTbTex_Jmax).Texture = Texture
                wTbFram(wTbFram_Jmax).PtrTexture = wTbTex_Jmax
Suite01:
                ' The frame's mesh point range starts empty; the point routine sets PtrPtsDeb on
                ' the first point and then extends PtrPtsFin.
                wTbFram(wTbFram_Jmax).NbPts = 0
                wTbFram(wTbFram_Jmax).PtrPtsDeb = 0
                wTbFram(wTbFram_Jmax).PtrPtsFin = 0
                wTbFram(wTbFram_Jmax).NbPts = 0
                Do
                    'on récup le run puis les points
                    'TbRT1
                    ' descripteur
                    Call Api_Sp_Redim_ApcRt()
                    Apc_JMaxTbRt = Apc_JMaxTbRt + 1
                    ' The whole descriptor is copied, then its point range is reset to an empty
                    ' one just after the last stored point, so that it addresses Apc_TbRtPt.
                    Apc_TbRt(Apc_JMaxTbRt) = Api_TbPL3(J).Rt
                    wTbFram(wTbFram_Jmax).FinApa = wTbFram(wTbFram_Jmax).FinApa + 1
                    'points du run
                    Apc_TbRt(Apc_JMaxTbRt).PtrDeb = Apc_JMaxTbRtPt + 1
                    Apc_TbRt(Apc_JMaxTbRt).PtrFin = Apc_JMaxTbRtPt
                    Apc_TbRt(Apc_JMaxTbRt).NbPts = 0
                    'TbRtPt
                    Call Api_Sp_Stocke_Poly_Lines_Pour_FichierG_1Pt(Api_TbPL3(J).PtDeb.XD, Api_TbPL3(J).PtDeb.YD, Api_TbPL3(J).PtDebTex.XD, Api_TbPL3(J).PtDebTex.YD)
                    Call Api_Sp_Stocke_Poly_Lines_Pour_FichierG_1Pt(Api_TbPL3(J).PtDeb.XG, Api_TbPL3(J).PtDeb.YG, Api_TbPL3(J).PtDebTex.XG, Api_TbPL3(J).PtDebTex.YG)
                    Call Api_Sp_Stocke_Poly_Lines_Pour_FichierG_1Pt(Api_TbPL3(J).PtFin.XG, Api_TbPL3(J).PtFin.YG, Api_TbPL3(J).PtFinTex.XG, Api_TbPL3(J).PtFinTex.YG)
                    Call Api_Sp_Stocke_Poly_Lines_Pour_FichierG_1Pt(Api_TbPL3(J).PtFin.XD, Api_TbPL3(J).PtFin.YD, Api_TbPL3(J).PtFinTex.XD, Api_TbPL3(J).PtFinTex.YD)
                    ' Testing for the last entry before incrementing keeps J within
                    ' 1..Api_Jmax_TbPL3.
                    If J = Api_Jmax_TbPL3 Then Exit Do
                    J = J + 1
                    ' A different Nr jumps back to the top of the outer loop with J already on the
                    ' new entry, which opens the next frame.
                    If Api_TbPL3(J).Rt.Nr <> Nr Then
                        GoTo suite05
                    End If
                Loop
                ' Reached only after the last entry has been stored.
                Exit Do
            Loop
        End If
        'fin
        Api_TbPL3 = Nothing
    End Sub
    'SpStockePolyLignesPourFichierG
    Public Sub Api_Sp_Stocke_Poly_Lines_Pour_FichierG_1Pt(ByRef X As Double, ByRef Y As Double, ByRef XTex As Double, ByRef YTex As Double)
        ' Appends one point to the current Apc run, then overwrites its X with an index into
        ' wTbPtMesh. The index is that of an earlier point of the same frame with identical raw
        ' and texture coordinates, or of a newly added mesh point. The current run and frame must
        ' be the last entries of Apc_TbRt and wTbFram.
        Dim JPt As Integer
        Call Api_Sp_Redim_ApcRtPt()
        Apc_JMaxTbRtPt = Apc_JMaxTbRtPt + 1
        Apc_TbRtPt(Apc_JMaxTbRtPt).X = X
        Apc_TbRtPt(Apc_JMaxTbRtPt).Y = Y
        Apc_TbRtPt(Apc_JMaxTbRtPt).TexX = XTex
        Apc_TbRtPt(Apc_JMaxTbRtPt).TexY = YTex
        Apc_TbRt(Apc_JMaxTbRt).PtrFin = Apc_TbRt(Apc_JMaxTbRt).PtrFin + 1
        Apc_TbRt(Apc_JMaxTbRt).NbPts = Apc_TbRt(Apc_JMaxTbRt).NbPts + 1
        'si le point est déja présent on pointe sur le point déja présent
        If wTbFram(wTbFram_Jmax).NbPts <> 0 Then
            ' The search covers PtrPtsDeb..PtrPtsFin, which is one contiguous block as long as
            ' nothing else appends to wTbPtMesh while the frame is filled. Matching is exact
            ' equality on all four values, so values differing by rounding are stored twice.
            For JPt = wTbFram(wTbFram_Jmax).PtrPtsDeb To wTbFram(wTbFram_Jmax).PtrPtsFin
                If X = wTbPtMesh(JPt).OldX And Y = wTbPtMesh(JPt).OldY And XTex = wTbPtMesh(JPt).OldTexX And YTex = wTbPtMesh(JPt).OldTexY Then
                    ' Only X of the run point is replaced by the mesh index; its Y and texture
                    ' values stay raw.
                    Apc_TbRtPt(Apc_JMaxTbRtPt).X = JPt
                    GoTo suitept01
                End If
            Next
        End If
        Call Api_Sp_Redim_wTbPtMesh()
        wTbPtMesh_Jmax = wTbPtMesh_Jmax + 1
        ' On the frame's first point the range is set to Deb = new index and Fin = Deb - 1, so the
        ' shared increment below makes it exactly one point long.
        If wTbFram(wTbFram_Jmax).NbPts = 0 Then
            wTbFram(wTbFram_Jmax).PtrPtsDeb = wTbPtMesh_Jmax
            wTbFram(wTbFram_Jmax).PtrPtsFin = wTbPtMesh_Jmax - 1
        End If
        wTbFram(wTbFram_Jmax).NbPts = wTbFram(wTbFram_Jmax).NbPts + 1
        wTbFram(wTbFram_Jmax).PtrPtsFin = wTbFram(wTbFram_Jmax).PtrPtsFin + 1
        ' The Old fields keep the raw inputs, so later points are matched before any conversion.
        wTbPtMesh(wTbPtMesh_Jmax).OldX = X
        wTbPtMesh(wTbPtMesh_Jmax).OldY = Y
        wTbPtMesh(wTbPtMesh_Jmax).OldTexX = XTex
        wTbPtMesh(wTbPtMesh_Jmax).OldTexY = YTex
        ' The stored copy goes through Conversion.Cdr_Normal_Vers_CX with X negated first, while Y
        ' and the texture values keep their sign.
        Call Conversion.Cdr_Normal_Vers_CX(-X, wTbPtMesh(wTbPtMesh_Jmax).X)
        Call Conversion.Cdr_Normal_Vers_CX(Y, wTbPtMesh(wTbPtMesh_Jmax).Y)
        Call Conversion.Cdr_Normal_Vers_CX(XTex, wTbPtMesh(wTbPtMesh_Jmax).TexX)
        Call Conversion.Cdr_Normal_Vers_CX(YTex, wTbPtMesh(wTbPtMesh_Jmax).TexY)
        Apc_TbRtPt(Apc_JMaxTbRtPt).X = wTbPtMesh_Jmax
suitept01:
    End Sub
    'CALCUL DES COORDONNEES DES POINTS A LA GAUCHE ET A DROITE
    'DU SEGMENT JCours, JCoursSu
    Public Sub Api_Sp_Line_Calc_GD_Seg(ByRef Larg As Double, ByRef JCours As Integer, ByRef JCoursSu As Integer, ByRef GD As Integer, ByRef XG As Double, ByRef YG As Double, ByRef XD As Double, ByRef YD As Double)
        ' Returns the two points at half of Larg on either side of the segment from
        ' Apa_TbRtPt(JCours) to Apa_TbRtPt(JCoursSu). They are placed at the start when GD = 0 and
        ' at the end otherwise. XG/YG get the point left of the travel direction and XD/YD the one
        ' on the right, with Y pointing up. For example, (0,0) to (0,10) with Larg = 2 and GD = 0
        ' gives G = (-1,0) and D = (1,0).
        Dim Larg2 As Double
        Dim APerp As Double, BPerp As Double
        Dim X1 As Double, Y1 As Double, X2 As Double, Y2 As Double 'points à Larg/2 du centre
        Dim X3 As Double, Y3 As Double, X4 As Double, Y4 As Double 'coord des 2 pts à la bonne Larg du centre
        Dim ErrModifNeg As Short
        Dim XC As Double, YC As Double 'Pt de coupe droite
        Dim XExtD As Double, YExtD As Double, XExtG As Double, YExtG As Double
        Larg2 = Larg / 2
        XC = Apa_TbRtPt(JCours).X
        YC = Apa_TbRtPt(JCours).Y
        XExtD = Apa_TbRtPt(JCoursSu).X
        YExtD = Apa_TbRtPt(JCoursSu).Y
        ' A zero width collapses both outputs onto the chosen end point.
        If Larg = 0 Then
            If GD = 0 Then
                YExtG = YC
                YExtD = YC
                XExtD = XC
                XExtG = XC
            Else
                YExtD = YExtD
                YExtG = YExtD
                XExtG = XExtD
                XExtD = XExtD
            End If
        Else
            ' Vertical segment: the offset is along X only and its sign follows the direction;
            ' going down from (0,10) to (0,0) with Larg = 2 gives the left point X = 1.
            If XExtD = XC Then
                If YExtD < YC Then
                    XExtG = XExtD - Larg2
                    XExtD = XExtD + Larg2
                Else
                    XExtG = XExtD + Larg2
                    XExtD = XExtD - Larg2
                End If
                If GD = 0 Then
                    YExtG = YC
                    YExtD = YC
                Else
                    YExtG = YExtD
                    YExtD = YExtD
                End If
            Else
                ' Horizontal segment: the offset is along Y only; going from (0,0) to (10,0) with
                ' Larg = 2 gives left Y = 1 and right Y = -1.
                If YExtD = YC Then
                    If XExtD < XC Then
                        YExtG = YExtD + Larg2
                        YExtD = YExtD - Larg2
                    Else
                        YExtG = YExtD - Larg2
                        YExtD = YExtD + Larg2
                    End If
                    If GD = 0 Then
                        XExtG = XC
                        XExtD = XC
                    Else
                        XExtG = XExtD
                        XExtD = XExtD
                    End If
                Else
                    ' General slope: X1,Y1 is the chosen end, and the perpendicular through it is
                    ' cut by a circle of radius Larg2 around it, which gives the two candidates
                    ' X2,Y2 and X3,Y3.
                    If GD = 0 Then
                        X1 = XC
                        Y1 = YC
                    Else
                        X1 = XExtD
                        Y1 = YExtD
                    End If
                    If XC = XExtD Then
                        X2 = X1 - Larg2
                        X3 = X1 + Larg2
                        Y2 = Y1
                        Y3 = Y1
                    ElseIf YC = YExtD Then
                        Y2 = Y1 - Larg2
                        Y3 = Y1 + Larg2
                        X2 = X1
                        X3 = X1
                    Else
                        'Calcul de perpendiculaire à Larg2
                        Call SYST.Mth_Perp_A_Droite(XC, YC, XExtD, YExtD, X1, Y1, APerp, BPerp)
                        'Calcul de 2 pts à un rayon Larg2
                        Call SYST.Mth_Inter_Cercle_Droite(X1, Y1, Larg2, APerp, BPerp, X2, Y2, X3, Y3, ErrModifNeg)
                        ' A failed intersection only raises Gl_ErrApiGene and writes a log line;
                        ' the routine goes on with whatever candidates came back.
                        If ErrModifNeg = 1 Then
                            Gl_ErrApiGene = 1 'ANOMALIE
                            PrintLine(Gl_NbFicLog, "Lignes : calcul de racine carrée de nombre négatif")
                        End If
                    End If
                    'recherche du bon point
                    If XExtD > XC Then
                        'recherche vers le haut
                        If Y2 < Y1 Then
                            ' When moving toward larger X, the lower candidate (smaller Y) lies
                            ' right of the direction and the upper one left; the branch for
                            ' smaller X mirrors this.
                            XExtG = X2
                            YExtG = Y2
                            XExtD = X3
                            YExtD = Y3
                        Else
                            'recherche vers le bas
                            XExtG = X3
                            YExtG = Y3
                            XExtD = X2
                            YExtD = Y2
                        End If
                    Else
                        'recherche vers le haut
                        If Y2 >= Y1 Then
                            XExtG = X2
                            YExtG = Y2
                            XExtD = X3
                            YExtD = Y3
                        Else
                            'recherche vers le bas
                            XExtG = X3
                            YExtG = Y3
                            XExtD = X2
                            YExtD = Y2
                        End If
                    End If
                End If
            End If
        End If
        ' The ExtG values become the right-hand point D and the ExtD values the left-hand point G.
        XD = XExtG
        YD = YExtG
        XG = XExtD
        YG = YExtD
    End Sub
    'Calcul l'intersection de 2 droites
    Public Sub Com_Api_Inter2D(ByRef AX1 As Double, ByRef AY1 As Double, ByRef AX2 As Double, ByRef AY2 As Double, ByRef BX1 As Double, ByRef BY1 As Double, ByRef BX2 As Double, ByRef BY2 As Double, ByRef InterX As Double, ByRef InterY As Double)
        ' Intersects the infinite line through A1,A2 with the line through B1,B2. Outputs start at
        ' (0,0), and some degenerate cases return A2, such as B1 equal to A2, or A vertical or
        ' horizontal with B2 on it. Example: A (0,0)-(2,2) and B (0,2)-(2,0) have slopes 1 and -1
        ' and intercepts 0 and 2, so InterX = (2-0)/(1+1) = 1 and InterY = 1.
        Dim BAAP As Double, BAAB As Double
        Dim BABP As Double, BABB As Double
        InterX = 0
        InterY = 0
        ' Lines chained end to start meet at the shared point, so no arithmetic is needed.
        If AX2 = BX1 And AY2 = BY1 Then
            InterX = AX2
            InterY = AY2
            Exit Sub
        End If
        If AX1 = AX2 And AX2 = BX2 Then
            InterX = AX2
            InterY = AY2
            Exit Sub
        End If
        If AY1 = AY2 And AY2 = BY2 Then
            InterX = AX2
            InterY = AY2
            Exit Sub
        End If
        ' A vertical or horizontal line goes to suite01, where it fixes one coordinate directly
        ' instead of using a slope.
        If AX1 = AX2 Or BX1 = BX2 Then GoTo suite01
        If AY1 = AY2 Or BY1 = BY2 Then GoTo suite01
        Call SYST.Mth_CalcPente(AX1, AY1, AX2, AY2, BAAP, BAAB)
        Call SYST.Mth_CalcPente(BX1, BY1, BX2, BY2, BABP, BABB)
        ' Slopes closer than 1e-13 count as parallel, and A2 is returned instead of dividing by
        ' the near-zero difference.
        If System.Math.Abs(BAAP - BABP) < 0.0000000000001 Then
            InterX = AX2
            InterY = AY2
            Exit Sub
        End If
        ' Mth_CalcPente's outputs are used as slope P and intercept B of y = P*x + B, so equating
        ' both lines gives x = (B_B - B_A)/(P_A - P_B).
        InterX = (BABB - BAAB) / (BAAP - BABP)
        InterY = (InterX * BAAP) + BAAB
        Exit Sub
suite01:
        ' The tests run in order: vertical A first, then vertical B, then horizontal A; the last
        ' branch is reached only with B horizontal.
        If AX1 = AX2 Then
            InterX = AX1
            If BY1 = BY2 Then
                InterY = BY1
            Else
                Call SYST.Mth_CalcPente(BX1, BY1, BX2, BY2, BABP, BABB)
                ' The vertical line's X is put into the other line's equation to get Y.
                InterY = BABP * InterX + BABB
            End If
        ElseIf BX1 = BX2 Then
            InterX = BX1
            If AY1 = AY2 Then
                InterY = AY1
            Else
                Call SYST.Mth_CalcPente(AX1, AY1, AX2, AY2, BABP, BABB)
                InterY = BABP * InterX + BABB
            End If
        ElseIf AY1 = AY2 Then
            InterY = AY1
            If BX1 = BX2 Then
                InterX = BX1
            Else
                Call SYST.Mth_CalcPente(BX1, BY1, BX2, BY2, BABP, BABB)
                ' Here the horizontal line's Y is solved for X on the other line, using x = (y -
                ' B)/P.
                InterX = (InterY - BABB) / BABP
            End If
        Else
            InterY = BY1
            If AX1 = AX2 Then
                InterX = AX1
            Else
                Call SYST.Mth_CalcPente(AX1, AY1, AX2, AY2, BABP, BABB)
                InterX = (InterY - BABB) / BABP
            End If
        End If
    End Sub
    'TYPE DE SORTIE PB
    'il faudrait attraper la valeur en radian sans modifier la valeur des angles
    Public Sub Api_Sp_Calc_Angle_Rot_Vert_Degre(ByRef X As Double, ByRef Y As Double, ByRef AngleFinal As Double)
        ' Measures the direction of vector (X,Y) clockwise from +Y. Rota1 holds the angle within a
        ' quadrant and TourTrigo the added quarter turns, both in radians, and their sum is
        ' converted to degrees. Before the last adjustment the value lies in (-180, 180]: (1,0)
        ' gives 90, (0,-1) gives 180 and (-1,-1) gives -135.
        Dim XP1 As Double, YP1 As Double, Rota1 As Double, TourTrigo As Double, RotaRel As Double
        Dim Ampg As Double
        XP1 = X
        YP1 = Y
        Rota1 = 0
        TourTrigo = 0
        ' The zero vector gets angle 0, the same as a vector along +Y.
        If XP1 = 0 And YP1 = 0 Then
            Rota1 = 0
            RotaRel = 0
            GoTo suite01
        End If
        If XP1 = 0 Then
            'croissant
            If YP1 < 0 Then
                Rota1 = Math.PI / 2
                TourTrigo = Math.PI / 2
            End If
            GoTo suite01
        End If
        If YP1 = 0 Then
            'abscisse positive
            If XP1 > 0 Then
                Rota1 = Math.PI / 2
            Else
                Rota1 = -Math.PI / 2
            End If
            TourTrigo = 0
            GoTo suite01
        End If
        ' Ampg is the acute angle to the X axis, which the quadrant branches turn into an angle
        ' from +Y; (1,-1) gives Ampg = 45 degrees, Rota1 = 45 and TourTrigo = 90, total 135.
        Ampg = System.Math.Atan(System.Math.Abs((YP1) / XP1))
        If XP1 > 0 Then
            If YP1 > 0 Then
                Rota1 = Math.PI / 2 - Ampg
                TourTrigo = 0
            Else
                Rota1 = Ampg
                TourTrigo = Math.PI / 2
            End If
        Else
            If YP1 > 0 Then
                Rota1 = -(Math.PI / 2 - Ampg)
                TourTrigo = 0
            Else
                Rota1 = -Ampg
                TourTrigo = -Math.PI / 2
            End If
        End If
suite01:
        AngleFinal = Rota1 * 180 / 3.141592653589793 + TourTrigo * 180 / 3.141592653589793
        If AngleFinal > 360 Then AngleFinal = AngleFinal - 360
        ' With raw angles in (-180, 180], this line adds 360 to each of them, so callers receive
        ' values in (180, 540]; (1,1) becomes 405 and (0,1) becomes 360.
        If AngleFinal - 360 <> 0 Then AngleFinal = AngleFinal + 360
    End Sub
    Public Sub Api_Sp_Calc_Angle_Seg(ByRef Xc As Double, ByRef Yc As Double, ByRef X As Double, ByRef Y As Double, ByRef ResAngle As Double)
        ' Gives the direction from (Xc,Yc) to (X,Y) as an angle from +X measured clockwise with Y
        ' up, in (-180, 180]. It takes the shifted value from the routine above, subtracts 90 and
        ' folds values above 180. Results: east 0, south 90, west 180, north -90, and (1,1) gives
        ' -45.
        Dim Rot As Double
        Dim ARot As Double
        Dim XRot As Double
        Dim YRot As Double
        XRot = X - Xc
        YRot = Y - Yc
        Api_Sp_Calc_Angle_Rot_Vert_Degre(XRot, YRot, Rot)
        ARot = Rot
        ARot = ARot - 90
        If ARot > 180 Then
            ' -(360 - ARot) equals ARot - 360, so 315 becomes -45.
            ARot = -(360 - ARot)
        ElseIf ARot < -180 Then
            ARot = ARot + 360
        End If
        ResAngle = ARot
    End Sub
    Public Sub Api_Sp_Redim_TbPL3()
        ' Grows Api_TbPL3 by 500 slots only when the used count equals the allocated size, and
        ' ReDim Preserve keeps existing entries. It must run before the count is incremented so
        ' the new index exists.
        If Api_Jmax_TbPL3 = Api_Jalloc_TbPl3 Then
            Api_Jalloc_TbPl3 = Api_Jalloc_TbPl3 + 500
            ReDim Preserve Api_TbPL3(Api_Jalloc_TbPl3)
        End If
    End Sub
    Public Sub Api_Sp_Creat_Polys_Lig(ByRef inBlErr As Boolean)
        ' Handles each line-type run of Sais_TbRt with at least two points. Its points are copied
        ' in chain order, repeated points and points rejected by the three-point check are
        ' dropped, and the result is oriented and appended as a new run to Apa_TbRt/Apa_TbRtPt.
        ' inBlErr is set only to False here.
        inBlErr = False
        Api_Alloc_ApaRT_RtPt()
        Dim Rt As Integer, JCB As Integer, NbPtsSup As Integer, J As Integer, NbPts As Integer, TbXY3() As st_PtApa, TbXY4() As st_PtApa, NbPts2 As Integer
        Dim ptdeb As Integer, ptfin As Integer
        Dim sens As Byte
        For Rt = 1 To Sais_JMaxRt
            ' Yields to the UI once per source run so that long inputs keep the application
            ' responsive.
            My.Application.DoEvents()
            'chaque rt
            If Sais_TbRt(Rt).NbPts < 2 Then GoTo suitept01
            If Sais_TbRt(Rt).TypeObjet <> TypeObjet.E_Ligne Then GoTo suitept01
            ptdeb = Sais_TbRt(Rt).PtrDeb
            ptfin = Sais_TbRt(Rt).PtrFin
            JCB = ptdeb
            NbPts = Sais_TbRt(Rt).NbPts
            ' The three spare slots leave room for the copy of the first point placed after the
            ' last one.
            ReDim TbXY3(NbPts + 3), TbXY4(NbPts + 3)
            NbPts = 0
            ' Points are read by following PtrSuiv from PtrDeb until PtrFin, and each one is
            ' converted by Api_Sp_ConvXYbmpRef on the way in.
            Do
                NbPts = NbPts + 1
                'chaque pt
                'redim et report des données
                Call Api_Sp_ConvXYbmpRef(Sais_TbRtPt(JCB).X, Sais_TbRtPt(JCB).Y, TbXY4(NbPts).X, TbXY4(NbPts).Y)
                If JCB = ptfin Then Exit Do
                J = Sais_TbRtPt(JCB).PtrSuiv
                JCB = J
            Loop
            ''suppression pts idem
            TbXY4(NbPts + 1) = TbXY4(1)
            ' With the first point copied after the last, the closing pair (last against first) is
            ' also compared, and shifting keeps that copy just after the last point. Example: A,
            ' A, B becomes A, B.
            J = 1
            Do
                ' After a removal J stays put, so the point now at J is compared again with its
                ' new successor.
                If (TbXY4(J + 1).X = TbXY4(J).X) And (TbXY4(J + 1).Y = TbXY4(J).Y) Then
                    For JCB = J To NbPts
                        TbXY4(JCB) = TbXY4(JCB + 1)
                    Next JCB
                    NbPts = NbPts - 1
                    If J >= NbPts Then Exit Do
                Else
                    If J = NbPts Then Exit Do
                    J = J + 1
                End If
            Loop
            If NbPts >= 2 Then
                ' The middle point of each triple for which Math_Ver_3Pts_Convexe returns 0 is
                ' removed, with the first point again copied after the last so the triple ending
                ' on it is checked.
                If NbPts >= 3 Then
                    TbXY4(NbPts + 1) = TbXY4(1)
                    J = 1
                    Do
                        If SYST.Math_Ver_3Pts_Convexe(TbXY4(J).X, TbXY4(J).Y, TbXY4(J + 1).X, TbXY4(J + 1).Y, TbXY4(J + 2).X, TbXY4(J + 2).Y) = 0 Then
                            For JCB = J + 1 To NbPts
                                TbXY4(JCB) = TbXY4(JCB + 1)
                            Next JCB
                            NbPts = NbPts - 1
                            If J >= NbPts - 1 Then Exit Do
                        Else
                            If J = NbPts - 1 Then Exit Do
                            J = J + 1
                        End If
                    Loop
                End If
                If NbPts >= 3 Then
                    ' The triple that wraps round the start (last, first, second) is checked
                    ' separately; when it returns 0, the first point is dropped and the rest move
                    ' down one slot.
                    If SYST.Math_Ver_3Pts_Convexe(TbXY4(NbPts).X, TbXY4(NbPts).Y, TbXY4(1).X, TbXY4(1).Y, TbXY4(2).X, TbXY4(2).Y) = 0 Then
                        For JCB = 2 To NbPts
                            TbXY4(JCB - 1) = TbXY4(JCB)
                        Next JCB
                        NbPts = NbPts - 1
                    End If
                End If
                If NbPts > 2 Then
                    ' With more than two points, Api_RechSensCrb_Normal sets sens; sens 1 keeps
                    ' the order and any other value stores the points reversed. Two-point runs are
                    ' kept as read.
                    Call Api.Api_RechSensCrb_Normal(TbXY4, NbPts, sens)
                Else
                    sens = 1
                End If
                If sens = 1 Then
                    For J = 1 To NbPts
                        TbXY3(J) = TbXY4(J)
                    Next J
                Else
                    For JCB = NbPts To 1 Step -1
                        TbXY3(NbPts - JCB + 1) = TbXY4(JCB)
                    Next JCB
                End If
                ' Runs left with one point are dropped. A kept run copies every field of the
                ' source run, then gets a point range whose PtrFin follows each appended point.
                If NbPts > 1 Then
                    'on valide le run
                    Call Api.Api_Redim_Apa_Rt()
                    Apa_JMaxTbRt = Apa_JMaxTbRt + 1
                    Apa_TbRt(Apa_JMaxTbRt) = Sais_TbRt(Rt)
                    Apa_TbRt(Apa_JMaxTbRt).PtrDeb = Apa_JMaxTbRtPt + 1
                    Apa_TbRt(Apa_JMaxTbRt).PtrFin = Apa_JMaxTbRtPt
                    Apa_TbRt(Apa_JMaxTbRt).NbPts = NbPts
                    'on valide les points
                    For JCB = 1 To NbPts
                        Call Api.Api_Redim_Apa_RtPt()
                        Apa_JMaxTbRtPt = Apa_JMaxTbRtPt + 1
                        Apa_TbRt(Apa_JMaxTbRt).PtrFin = Apa_JMaxTbRtPt
                        Apa_TbRtPt(Apa_JMaxTbRtPt) = TbXY3(JCB)
                    Next JCB
                End If
                'fin condition run < 2
            End If
            'fin condition pts < 2
suitept01:
            'fin chaque enreg
        Next Rt
        ' The local work arrays and the Apb run and point arrays are released once all runs are
        ' processed.
        TbXY3 = Nothing
        TbXY4 = Nothing
        Apb_TbRt = Nothing
        Apb_TbRtPt = Nothing
    End Sub
    ''' <summary>
    ''' X values closer than 0.001 count as the same: 1.0 and 1.0005 give True, and 1.0 and 1.002
    ''' give False.
    ''' </summary>
    Public Sub Api_Sp_Comp_XG_XD(ByRef xDeb As Double, _
                                 ByRef xFin As Double, _
                                 ByRef blIdem As Boolean)
        'fonction qui compare les coodonnées X de 2 points
        If System.Math.Abs(xFin - xDeb) < 0.001 Then
            blIdem = True
        Else
            blIdem = False
        End If
    End Sub
End Module
