' Turns input outlines into cleaned, consistently wound polygons and then cuts them into convex
' pieces and triangles. The work happens in module-level tables (Sais_, Apa_, Apb_, Ape_, Apf_,
' Apg_), each pairing a record array TbRt (PtrDeb, PtrFin, NbPts) with a point array TbRtPt and
' JMax/JAlloc counters. Api_Decoupe_Poly reads Sais records, drops repeated and collinear points,
' fixes the winding and appends each survivor to Apa with contiguous points. It then either
' reports self-crossing outlines or hands the set to Api_Decoupe_Concave_Convexe, which cuts
' pieces into Apb and copies Apb back over Apa, while the Ape/Apf routines follow the same
' stage-and-copy pattern. Every append calls the matching Api_Redim_* helper before incrementing
' JMax, because those helpers grow an array only when JMax has reached JAlloc.
Imports System.Math
Module Api

    '***Modif V1.533
    Public Sub Api_Decoupe_Poly(ByRef ModTrt As String, ByRef InblErr As Boolean)
        Dim JRT As Integer

        Dim WSensCrb As Byte
        Dim WDebNumPts As Integer
        Dim WNbPtsPoly As Integer
        Dim WResConv As Short
        Dim JPt As Integer
        Dim JPt2 As Integer
        Dim JPt3 As Integer
        Dim LL As Integer = 1
        Dim MM As Integer
        Dim WDebNumPts2 As Integer
        Dim WNbPt As Integer
        Dim Jm1 As Integer
        Dim Jm2 As Integer
        Dim JM3 As Short
        Dim JRT2 As Integer
        Dim TStr As String
        Dim WErr As Boolean
        ' TbRt4 holds the working points at 1..WNbPtsPoly plus a copy of the first point just past
        ' the end, so each triple JPt, JPt+1, JPt+2 can be read without wrap logic; TbRt3 receives
        ' the final, correctly wound order.
        Dim TbRt3() As st_PtApa
        Dim TbRt4() As st_PtApa

        'Suprression des points alignés


        InblErr = False
        ' Resets the Apa counters and resizes Apa from the Sais counts, so whatever Apa held
        ' before this call is discarded.
        Api_Alloc_ApaRT_RtPt()

        For JRT = LL To Sais_JMaxRt

            ' Yields to the UI message loop once per record, so event handlers can run while
            ' outlines are processed.
            My.Application.DoEvents()

            ' Outlines with fewer than three stored points are skipped in every mode, including
            ' TextureSol and Piste ones whose corners would otherwise be generated.
            If Sais_TbRt(JRT).NbPts < 3 Then GoTo Suite
            ' ModTrt selects which object types are processed. Planeur mode also accepts Piste
            ' objects, and any other ModTrt string applies no type filter at all.
            If ModTrt = "TextureSol" Then
                If Sais_TbRt(JRT).TypeObjet <> TypeObjet.E_TextureSol Then GoTo Suite
            ElseIf ModTrt = "Pistes" Then
                If Sais_TbRt(JRT).TypeObjet <> TypeObjet.E_Piste Then GoTo Suite
            ElseIf ModTrt = "Park" Then
                If Sais_TbRt(JRT).TypeObjet <> TypeObjet.E_Park Then GoTo Suite
            ElseIf ModTrt = "Planeur" Then
                If Not (Sais_TbRt(JRT).TypeObjet = TypeObjet.E_Piste Or Sais_TbRt(JRT).TypeObjet = TypeObjet.E_Planeur) Then GoTo Suite
            ElseIf ModTrt = "Forets" Then
                If Sais_TbRt(JRT).TypeObjet <> TypeObjet.E_Foret Then GoTo Suite
            End If

            ' TextureSol and Piste outlines do not use their stored points. The helper fills four
            ' generated corners into TbRt4, which is why the buffers have a small fixed size here.
            If Sais_TbRt(JRT).TypeObjet = TypeObjet.E_TextureSol Then

                ReDim TbRt4(7)
                ReDim TbRt3(7)

                Api_Sp_Calc_Pts_TextureSol(JRT, TbRt4, WErr)
                ' A helper failure aborts the whole call. Outlines already appended to Apa stay in
                ' place, and the crossing check and convex cutting are skipped.
                If WErr Then
                    InblErr = True
                    Exit Sub
                End If

                WNbPtsPoly = 4

            ElseIf Sais_TbRt(JRT).TypeObjet = TypeObjet.E_Piste Then

                ReDim TbRt4(7)
                ReDim TbRt3(7)

                Api_Sp_Calc_Pts_Piste(JRT, TbRt4, WErr)
                If WErr Then
                    InblErr = True
                    Exit Sub
                End If

                WNbPtsPoly = 4

            Else

                ' Sais points form a linked list: the walk starts at PtrDeb and follows PtrSuiv,
                ' so the chain must reach PtrFin or the loop does not end.
                WDebNumPts = Sais_TbRt(JRT).PtrDeb
                WDebNumPts2 = Sais_TbRt(JRT).PtrFin

                WNbPt = WDebNumPts
                WNbPtsPoly = Sais_TbRt(JRT).NbPts

                ' Two slots beyond the point count hold the closing copy and the look-ahead read
                ' of the collinearity pass; index 0 is not used.
                ReDim TbRt3(WNbPtsPoly + 3)
                ReDim TbRt4(WNbPtsPoly + 3)

                ' A Planeur outline is expected to have exactly four points. Any other count is
                ' logged with the outline's description and flags the error, but this outline is
                ' still processed.
                If Sais_TbRt(JRT).TypeObjet = TypeObjet.E_Planeur And WNbPtsPoly <> 4 Then
                    TStr = Api_Sp_Retrieve_Comments_Sur_Gl(Sais_TbRt(JRT).PtrDescr, _
                       Sais_TbRt(JRT).TypeObjet)
                    PrintLine(Gl_NbFicLog, SYST.Sys_Lang("Err0003") & " " & _
                       TStr)
                    InblErr = True
                End If

                ' The count is rebuilt during the walk, so it ends up matching the points actually
                ' reached rather than NbPts.
                WNbPtsPoly = 0

                Do

                    WNbPtsPoly = WNbPtsPoly + 1

                    'Conv coordonnées initiales => possible calage => coordonnées x y dans le bmp ref
                    Api_Sp_ConvXYbmpRef(Sais_TbRtPt(WNbPt).X, Sais_TbRtPt(WNbPt).Y, TbRt4(WNbPtsPoly).X, TbRt4(WNbPtsPoly).Y)

                    ' The exit test comes after the conversion, so the PtrFin point itself is
                    ' included.
                    If WNbPt = WDebNumPts2 Then Exit Do
                    Jm2 = Sais_TbRtPt(WNbPt).PtrSuiv
                    WNbPt = Jm2

                Loop

            End If

            If Sais_TbRt(JRT).TypeObjet = TypeObjet.E_Planeur Then
                'Nota 1  : Reoriente les points en sens anti-horaire 
                ' => YTB(1) est toujours le point le + ouest 
                ' => YTB(1) = point de départ 

                'Nota 2 : YTB() et YTFLT() sont en coord bmp ref.
                Api_Sp_Rot_YtbPts_Planeur(JRT, WNbPtsPoly, TbRt4)
            End If

            ' Puts a copy of the first point after the last, so the duplicate test below also
            ' compares the last point with the first.
            TbRt4(WNbPtsPoly + 1) = TbRt4(1)

            'Suppression des points alignés.

            JPt = 1

            ' Removes consecutive repeated points. Trace for A, A, B, C with sentinel A: at JPt 1
            ' the pair matches, the shift leaves A, B, C and the count drops to 3. JPt stays at 1,
            ' so the new neighbour is tested again.
            Do

                If TbRt4(JPt + 1).X = TbRt4(JPt).X And TbRt4(JPt + 1).Y = TbRt4(JPt).Y Then
                Else
                    If JPt = WNbPtsPoly Then Exit Do
                    JPt = JPt + 1
                    Continue Do
                End If

                ' The shift starts at JPt, so the earlier of the two equal points is dropped, and
                ' the sentinel slides down to stay right after the new last point.
                For JPt2 = JPt To WNbPtsPoly
                    TbRt4(JPt2) = TbRt4(JPt2 + 1)
                Next JPt2

                WNbPtsPoly = WNbPtsPoly - 1
                ' Stops once JPt reaches the last remaining point, which also ends the loop when
                ' the outline has collapsed to one point.
                If JPt >= WNbPtsPoly Then Exit Do
            Loop

            ' A single remaining point is dropped here. Two points pass on but are never stored,
            ' since only outlines with more than two points reach Apa.
            If WNbPtsPoly < 2 Then GoTo Suite

            If WNbPtsPoly >= 3 Then

                ' The sentinel is refreshed before the collinearity pass, which reads up to index
                ' WNbPtsPoly + 1.
                TbRt4(WNbPtsPoly + 1) = TbRt4(1)

                JPt = 1

                'Valid 3 pts convexe à cause de l'ordre des points dans le sens horaire

                Do

                    ' Tests each triple JPt, JPt+1, JPt+2. A zero from Math_Ver_3Pts_Convexe is
                    ' treated as the middle point lying on the line through its neighbours, and
                    ' that middle point is removed.
                    WResConv = Math_Ver_3Pts_Convexe(TbRt4(JPt).X, TbRt4(JPt).Y, _
                       TbRt4(JPt + 1).X, TbRt4(JPt + 1).Y, _
                       TbRt4(JPt + 2).X, TbRt4(JPt + 2).Y)

                    ' After a removal JPt is not advanced, so the new middle point is tested
                    ' against the same first point. For example, A, B, C, D with B and C both on
                    ' segment A–D loses B, then C.
                    If WResConv = 0 Then
                        For JPt2 = JPt + 1 To WNbPtsPoly
                            TbRt4(JPt2) = TbRt4(JPt2 + 1)
                        Next JPt2
                        WNbPtsPoly = WNbPtsPoly - 1
                        If JPt >= WNbPtsPoly - 1 Then Exit Do
                        Continue Do
                    End If

                    ' The last triple tested is WNbPtsPoly-1, WNbPtsPoly and the sentinel, so the
                    ' first point is never a middle point in this loop; the check below covers it.
                    If JPt = WNbPtsPoly - 1 Then Exit Do
                    JPt = JPt + 1

                Loop

            End If

            ' Wrap-around case: tests the first point as the middle of last, first and second, and
            ' removes it by shifting everything down one place.
            WResConv = Math_Ver_3Pts_Convexe(TbRt4(WNbPtsPoly).X, TbRt4(WNbPtsPoly).Y, _
               TbRt4(1).X, TbRt4(1).Y, TbRt4(2).X, TbRt4(2).Y)


            If WResConv = 0 Then
                For JPt2 = 2 To WNbPtsPoly
                    TbRt4(JPt2 - 1) = TbRt4(JPt2)
                Next JPt2
                WNbPtsPoly = WNbPtsPoly - 1
            End If


            'Dans Api_Sp_Calc_Pts_TextureSol le sens est anti-horaire 
            If WNbPtsPoly > 2 Then
                ' Winding test on the leftmost point. With two points or fewer there is nothing to
                ' orient, and the order is kept.
                Api_RechSensCrb_Normal(TbRt4, WNbPtsPoly, WSensCrb)
            Else
                WSensCrb = 1
            End If

            ' A flag of 1 keeps the order; otherwise the points are copied in reverse (with 4
            ' points TbRt3 gets 4, 3, 2, 1). Every stored outline therefore gives the same winding
            ' sign to the convexity tests later.
            If WSensCrb = 1 Then
                For JPt = 1 To WNbPtsPoly
                    TbRt3(JPt) = TbRt4(JPt)
                Next JPt
            Else
                For JPt = WNbPtsPoly To 1 Step -1
                    TbRt3(WNbPtsPoly - JPt + 1) = TbRt4(JPt)
                Next JPt
            End If

            ' Only outlines that still have three or more points are appended. The Apa record is a
            ' copy of the Sais record with its point pointers and count replaced.
            If WNbPtsPoly > 2 Then
                Api_Redim_Apa_Rt()
                Apa_JMaxTbRt = Apa_JMaxTbRt + 1
                Apa_TbRt(Apa_JMaxTbRt) = Sais_TbRt(JRT)
                ' PtrFin starts one below PtrDeb and rises with each copied point. Apa points
                ' therefore sit contiguously from PtrDeb to PtrFin rather than being linked like
                ' the Sais ones, and later code wraps from PtrFin back to PtrDeb by index.
                Apa_TbRt(Apa_JMaxTbRt).PtrDeb = Apa_JMaxTbRtPt + 1
                Apa_TbRt(Apa_JMaxTbRt).PtrFin = Apa_JMaxTbRtPt
                'en attente** pas de # area !
                Apa_TbRt(Apa_JMaxTbRt).NbPts = WNbPtsPoly
                For JPt = 1 To WNbPtsPoly
                    Api_Redim_Apa_RtPt()
                    Apa_JMaxTbRtPt = Apa_JMaxTbRtPt + 1
                    Apa_TbRt(Apa_JMaxTbRt).PtrFin = Apa_JMaxTbRtPt
                    Apa_TbRtPt(Apa_JMaxTbRtPt) = TbRt3(JPt)
                Next JPt
            End If

Suite:

        Next JRT

        TbRt3 = Nothing
        TbRt4 = Nothing

        ' With nothing stored, the call ends before the crossing check, and Apb is left as it was.
        If Apa_JMaxTbRt = 0 Then Exit Sub

        'Teste si les crbs in déja décrits ne sont pas croisés
        JM3 = Api_VerCrbCroise()
        ' Api_VerCrbCroise returns 3 when any outline crosses itself and 0 otherwise. On a
        ' crossing, each offending outline is found again and logged by its description, and no
        ' cutting is done.
        If (JM3 <> 0) Then
            ' One line per crossing outline, naming it by its comment.
            For JRT = 1 To Apa_JMaxTbRt
                If Api_Ver1crbCroise(JRT) = 1 Then
                    TStr = Api_Sp_Retrieve_Comments_Sur_Gl(Apa_TbRt(JRT).PtrDescr, _
                       Apa_TbRt(JRT).TypeObjet)
                    PrintLine(Gl_NbFicLog, SYST.Sys_Lang("Err0004") & " " & _
                       TStr)
                End If
            Next JRT
            InblErr = True
        Else
            'Decoupe des poly en concave / Convexe
            JRT2 = 50
            ' The limit of 50 points per convex piece is passed through JRT2.
            Api_Decoupe_Concave_Convexe(JRT2)
        End If

        ' Apb is released on both branches; on the cutting branch its content has already been
        ' copied into Apa.
        Apb_TbRt = Nothing
        Apb_TbRtPt = Nothing

    End Sub

    '*******************************************************************************
    'Sub Pour apas
    Public Sub Api_RechSensCrb_Bmp(ByRef YTbPts() As TXYDble, ByRef JmaxPts As Integer, ByRef FlSensEnv As Byte)
        'Nota les coordonnées des sommets doivent être en coordonnées bmp

        Dim JPt As Integer
        Dim JPtmin As Integer
        Dim J2 As Integer
        Dim J3 As Integer
        ' The leftmost point (smallest X, the first one on ties because the comparison is strict)
        ' is a convex corner of any simple outline. The sign of the cross product at that corner
        ' therefore gives the winding of the whole outline, and FlSensEnv is 1 when that value is
        ' positive.
        Dim Xmin As Double = 10000000000.0
        Dim Z As Double

        For JPt = 1 To JmaxPts

            If YTbPts(JPt).X < Xmin Then
                JPtmin = JPt

                Xmin = YTbPts(JPt).X
            End If
        Next JPt


        ' Neighbours wrap around: for a leftmost point at index 1 the previous point is JmaxPts,
        ' and for JmaxPts the next point is 1.
        If JPtmin = 1 Then
            J2 = JmaxPts
        Else
            J2 = JPtmin - 1
        End If

        If JPtmin = JmaxPts Then
            J3 = 1
        Else
            J3 = JPtmin + 1
        End If

        FlSensEnv = 0
        Z = Mth_CalcProdVect(YTbPts(J2).X, YTbPts(J2).Y, YTbPts(JPtmin).X, YTbPts(JPtmin).Y, YTbPts(J3).X, YTbPts(J3).Y)
        If Z > 0 Then
            FlSensEnv = 1
        End If
        Exit Sub

    End Sub

    '*******************************************************************************
    'Teste les 3 pts de la region compris dans le tableau YTPB 
    Public Sub Api_RechSensCrb_Normal(ByRef YTbPts() As st_PtApa, ByRef JmaxPts As Integer, ByRef FlSensEnv As Byte)

        ' Same leftmost-point winding test as Api_RechSensCrb_Bmp, but on st_PtApa points and with
        ' the opposite sign. FlSensEnv is 1 when the cross product is negative, which
        ' Api_Decoupe_Poly takes as already being in the wanted order.
        Dim JPt As Integer
        Dim JPtmin As Integer
        Dim J2 As Integer
        Dim J3 As Integer
        Dim Xmin As Double = 10000000000.0
        Dim Z As Double

        For JPt = 1 To JmaxPts
            If YTbPts(JPt).X < Xmin Then
                JPtmin = JPt

                Xmin = YTbPts(JPt).X
            End If
        Next JPt

        If JPtmin = 1 Then
            J2 = JmaxPts
        Else
            J2 = JPtmin - 1
        End If

        If JPtmin = JmaxPts Then
            J3 = 1
        Else
            J3 = JPtmin + 1
        End If

        FlSensEnv = 0
        Z = Mth_CalcProdVect(YTbPts(J2).X, YTbPts(J2).Y, YTbPts(JPtmin).X, YTbPts(JPtmin).Y, YTbPts(J3).X, YTbPts(J3).Y)

        If Z < 0 Then
            FlSensEnv = 1
        End If

        Exit Sub

    End Sub

    ''' <summary>
    ''' Checks the contiguous Apa points PtrDeb..PtrFin as one closed polygon using the
    ''' bitmap-coordinate turn test. FlConvexe stays 0 as soon as any corner returns 1, and becomes
    ''' 1 only after every corner has been checked; collinear corners (result 0) do not make the
    ''' polygon concave.
    ''' </summary>
    Sub Api_RechApa_Convexe_Bmp(ByRef PtrDeb As Integer, ByRef PtrFin As Integer, ByRef FlConvexe As Short)
        'Recverifie si apa convexe

        Dim jPt As Integer
        Dim jPtam1 As Integer
        Dim jPtap1 As Integer
        Dim res As Short

        FlConvexe = 0

        For jPt = PtrDeb To PtrFin

            ' Neighbours wrap: the point before PtrDeb is PtrFin, and the point after PtrFin is
            ' PtrDeb.
            If jPt = PtrDeb Then
                jPtam1 = PtrFin

            Else
                jPtam1 = jPt - 1
            End If

            If jPt = PtrFin Then
                jPtap1 = PtrDeb
            Else
                jPtap1 = jPt + 1
            End If

            'TEST CONCAVITE OU CONVEXITE
            res = Api_Ver_3Pts_Convexe_Bmp(Apa_TbRtPt(jPtam1).X, Apa_TbRtPt(jPtam1).Y, _
               Apa_TbRtPt(jPt).X, Apa_TbRtPt(jPt).Y, Apa_TbRtPt(jPtap1).X, _
               Apa_TbRtPt(jPtap1).Y)
            If res = 1 Then Exit Sub


        Next jPt

        FlConvexe = 1
        Exit Sub
        '***V12

    End Sub

    ''' <summary>
    ''' Same convexity scan as Api_RechApa_Convexe_Bmp but with Api_Ver_3Pts_Convexe_normal, whose 1
    ''' and 2 are swapped. For the same points, the two scans therefore accept opposite windings.
    ''' </summary>
    Sub Api_RechApa_Convexe_Normal(ByRef PtrDeb As Integer, ByRef PtrFin As Integer, ByRef FlConvexe As Short)
        'Recverifie si apa convexe

        Dim jPt As Integer
        Dim jPtam1 As Integer
        Dim jPtap1 As Integer
        Dim res As Short

        FlConvexe = 0

        For jPt = PtrDeb To PtrFin

            If jPt = PtrDeb Then
                jPtam1 = PtrFin
            Else
                jPtam1 = jPt - 1
            End If

            If jPt = PtrFin Then
                jPtap1 = PtrDeb
            Else
                jPtap1 = jPt + 1
            End If

            'TEST CONCAVITE OU CONVEXITE
            res = Api_Ver_3Pts_Convexe_normal(Apa_TbRtPt(jPtam1).X, Apa_TbRtPt(jPtam1).Y, _
               Apa_TbRtPt(jPt).X, Apa_TbRtPt(jPt).Y, Apa_TbRtPt(jPtap1).X, _
               Apa_TbRtPt(jPtap1).Y)
            If res = 1 Then Exit Sub
            '***V12

        Next jPt

        FlConvexe = 1
        Exit Sub

    End Sub

    ''' <summary>
    ''' Returns 0 when C lies on the line through A and B, 1 when C is to the right of the direction
    ''' A to B, and 2 when it is to the left, taking Y as growing upward. AB vertical or horizontal
    ''' is handled first, so the slope used below is finite and non-zero.
    ''' </summary>
    Public Function Api_Ver_3Pts_Convexe_Bmp(ByRef X1 As Double, ByRef Y1 As Double, _
       ByRef X2 As Double, ByRef Y2 As Double, ByRef X3 As Double, ByRef Y3 As Double) _
       As Short
        'Verifie si la section d'une apa est convexe
        'en coord bmp

        'A                        Si   |AC| < 0      => Concave. les points sont en sens 
        '|C                       Si   |AC| > 0      => Convexe. anti-horaire par rapport à 
        'B                                           l'axe des X et des Y


        'Calcule si Pt3 est à gauche ou a droite du segment

        'A                         A (x1, y1)
        '|C                        B (x2, y2)
        'B                        C (x3, y3)

        Dim a As Double
        Dim B As Double
        Dim c As Double
        Dim d As Double

        Dim WResConv As Short
        Dim XM1 As Double
        Dim WA1 As Double
        Dim WB1 As Double
        Dim WX3 As Double
        Dim WY3 As Double

        WResConv = 0


        ' AB vertical: the side is read from X3 alone. For example, A(0,0), B(0,5), C(2,1) goes
        ' upward with C to the right and gives 1.
        If X1 = X2 Then
            If X3 = X1 Then Exit Function
            If Y2 >= Y1 Then
                If X3 > X1 Then
                    WResConv = 1
                Else
                    WResConv = 2
                End If
            Else
                If X3 > X1 Then
                    WResConv = 2
                Else
                    WResConv = 1
                End If
            End If
            Api_Ver_3Pts_Convexe_Bmp = WResConv
            Exit Function
        End If

        ' AB horizontal: the side is read from Y3. For example, A(0,0), B(5,0), C(2,-1) gives 1.
        If Y1 = Y2 Then
            If Y3 = Y1 Then Exit Function
            If X2 >= X1 Then
                If Y3 < Y1 Then
                    WResConv = 1
                Else
                    WResConv = 2
                End If
            Else
                If Y3 > Y1 Then
                    WResConv = 1
                Else
                    WResConv = 2
                End If
            End If
            Api_Ver_3Pts_Convexe_Bmp = WResConv
            Exit Function
        End If

        ' BC vertical or horizontal: the side is read from where A lies relative to that segment,
        ' which gives the same turn direction. Three points on one axis-parallel line give 0.
        If X2 = X3 Then
            If X3 = X1 Then Exit Function
            If Y3 >= Y2 Then
                If X1 > X3 Then
                    WResConv = 1
                Else
                    WResConv = 2
                End If
            Else
                If X1 > X3 Then
                    WResConv = 2
                Else
                    WResConv = 1
                End If
            End If
            Api_Ver_3Pts_Convexe_Bmp = WResConv
            Exit Function
        End If


        If Y2 = Y3 Then
            If Y3 = Y1 Then Exit Function
            If X3 >= X2 Then
                If Y1 < Y3 Then
                    WResConv = 1
                Else
                    WResConv = 2
                End If
            Else
                If Y1 > Y3 Then
                    WResConv = 1
                Else
                    WResConv = 2
                End If
            End If
            Api_Ver_3Pts_Convexe_Bmp = WResConv
            Exit Function
        End If


        ' General case: a and B are taken as slope and intercept of line AB, c is the
        ' perpendicular slope, and (WA1, WB1) is the foot of the perpendicular from C onto AB. For
        ' example, A(0,0), B(2,2), C(2,0) gives a = 1, B = 0, c = -1, d = 2, WA1 = 1, WB1 = 1.
        Mth_CalcPente(X1, Y1, X2, Y2, a, B)

        c = -(1.0 / a)
        d = Y3 - c * X3

        WA1 = ((d - B) / (a - c))
        WB1 = (WA1 * a + B)

        ' C coinciding with its foot means C is on line AB, so the result stays 0. This is an
        ' exact floating-point comparison.
        If WA1 = X3 And WB1 = Y3 Then Exit Function

        ' C and its foot lie on a line perpendicular to AB, so Y3 above or below WB1 matches C
        ' above or below AB. In the example X2 > X1 and Y3 = 0 < WB1 = 1, giving 1.
        If X2 > X1 Then
            If Y3 < WB1 Then
                WResConv = 1
            Else
                WResConv = 2
            End If
        Else
            If Y3 > WB1 Then
                WResConv = 1
            Else
                WResConv = 2
            End If
        End If

        Api_Ver_3Pts_Convexe_Bmp = WResConv
        Exit Function

    End Function

    ''' <summary>
    ''' Same geometry as Api_Ver_3Pts_Convexe_Bmp, but every non-zero answer is swapped at the end:
    ''' 1 means C is to the left of A to B and 2 to the right, with Y growing upward. The convexity
    ''' scans and the concave-corner search treat 1 from this function as a concave corner.
    ''' </summary>
    Public Function Api_Ver_3Pts_Convexe_normal(ByRef X1 As Double, ByRef Y1 As Double, _
       ByRef X2 As Double, ByRef Y2 As Double, ByRef X3 As Double, ByRef Y3 As Double) _
       As Short
        'Verifie si la section d'une apa est convexe

        'A                        Si   |AC| < 0      => Concave
        '|C                       Si   |AC| > 0      => Convexe
        'B

        'Calcule si Pt3 est à gauche ou a droite du segment

        'A                         A (x1, y1)
        '|C                        B (x2, y2)
        'B                        C (x3, y3)

        Dim a As Double
        Dim B As Double
        Dim c As Double
        Dim d As Double

        Dim WResConv As Short
        Dim XM1 As Double
        Dim WA1 As Double
        Dim WB1 As Double
        Dim WX3 As Double
        Dim WY3 As Double

        WResConv = 0


        If X1 = X2 Then
            If X3 = X1 Then Exit Function
            If Y2 >= Y1 Then
                If X3 > X1 Then
                    WResConv = 1
                Else
                    WResConv = 2
                End If
            Else
                If X3 > X1 Then
                    WResConv = 2
                Else
                    WResConv = 1
                End If
            End If
            GoTo Fin
        End If

        If Y1 = Y2 Then
            If Y3 = Y1 Then Exit Function
            If X2 >= X1 Then
                If Y3 < Y1 Then
                    WResConv = 1
                Else
                    WResConv = 2
                End If
            Else
                If Y3 > Y1 Then
                    WResConv = 1
                Else
                    WResConv = 2
                End If
            End If
            GoTo Fin
        End If

        If X2 = X3 Then
            If X3 = X1 Then Exit Function
            If Y3 >= Y2 Then
                If X1 > X3 Then
                    WResConv = 1
                Else
                    WResConv = 2
                End If
            Else
                If X1 > X3 Then
                    WResConv = 2
                Else
                    WResConv = 1
                End If
            End If
            GoTo Fin
        End If


        If Y2 = Y3 Then
            If Y3 = Y1 Then Exit Function
            If X3 >= X2 Then
                If Y1 < Y3 Then
                    WResConv = 1
                Else
                    WResConv = 2
                End If
            Else
                If Y1 > Y3 Then
                    WResConv = 1
                Else
                    WResConv = 2
                End If
            End If
            GoTo Fin
        End If


        Mth_CalcPente(X1, Y1, X2, Y2, a, B)

        c = -(1.0 / a)
        d = Y3 - c * X3

        WA1 = ((d - B) / (a - c))
        WB1 = (WA1 * a + B)

        If WA1 = X3 And WB1 = Y3 Then Exit Function

        If X2 > X1 Then
            If Y3 < WB1 Then
                WResConv = 1
            Else
                WResConv = 2
            End If
        Else
            If Y3 > WB1 Then
                WResConv = 1
            Else
                WResConv = 2
            End If
        End If

Fin:
        'Modif V1.38 variable retournée.
        If WResConv <> 0 Then
            If WResConv = 1 Then
                WResConv = 2
            Else
                WResConv = 1
            End If
        End If


        Api_Ver_3Pts_Convexe_normal = WResConv
        Exit Function

    End Function

    ''' <summary>
    ''' Appends to Apb a piece of Apa polygon jRT made of WNbPtsPoly consecutive points starting at
    ''' position WDebNumPts, plus one closing point, so the piece has WNbPtsPoly + 1 points. Called
    ''' with 1 and NbPts - 1, it copies the whole polygon unchanged.
    ''' </summary>
    Sub Api_Apa_Apb(ByRef jRT As Integer, ByRef WDebNumPts As Integer, ByRef WNbPtsPoly As Integer)

        Dim jStr As Integer

        Api_Redim_Apb_Rt()
        Apb_JMaxTbRt = Apb_JMaxTbRt + 1
        Apb_TbRt(Apb_JMaxTbRt) = Apa_TbRt(jRT)
        Apb_TbRt(Apb_JMaxTbRt).PtrDeb = Apb_JMaxTbRtPt + 1
        Apb_TbRt(Apb_JMaxTbRt).PtrFin = Apb_JMaxTbRtPt
        Apb_TbRt(Apb_JMaxTbRt).NbPts = 0

        ' The source index is PtrDeb + jStr - 1, so WDebNumPts is a 1-based position within the
        ' polygon, not an absolute point index.
        For jStr = WDebNumPts To WDebNumPts + WNbPtsPoly - 1
            Apb_TbRt(Apb_JMaxTbRt).PtrFin = Apb_TbRt(Apb_JMaxTbRt).PtrFin + 1
            Apb_TbRt(Apb_JMaxTbRt).NbPts = Apb_TbRt(Apb_JMaxTbRt).NbPts + 1
            Api_Redim_Apb_RtPt()
            Apb_JMaxTbRtPt = Apb_JMaxTbRtPt + 1
            Apb_TbRtPt(Apb_JMaxTbRtPt) = Apa_TbRtPt(Apa_TbRt(jRT).PtrDeb + jStr - 1)
        Next jStr

        Apb_TbRt(Apb_JMaxTbRt).PtrFin = Apb_TbRt(Apb_JMaxTbRt).PtrFin + 1
        Apb_TbRt(Apb_JMaxTbRt).NbPts = Apb_TbRt(Apb_JMaxTbRt).NbPts + 1
        Api_Redim_Apb_RtPt()
        Apb_JMaxTbRtPt = Apb_JMaxTbRtPt + 1
        ' The closing point is the point right after the run when the run starts at position 1 (or
        ' is a single point); otherwise it is the polygon's first point. This makes the middle and
        ' last pieces of the size split in Api_Decoupe_Concave_Convexe share that first point.
        If WDebNumPts = 1 Or WNbPtsPoly = 1 Then
            Apb_TbRtPt(Apb_JMaxTbRtPt) = Apa_TbRtPt(Apa_TbRt(jRT).PtrDeb + WNbPtsPoly)
        Else
            Apb_TbRtPt(Apb_JMaxTbRtPt) = Apa_TbRtPt(Apa_TbRt(jRT).PtrDeb)
        End If

    End Sub
    ''' <summary>
    ''' Same copy as Api_Apa_Apb, but from Ape into Apf, with the same WNbPtsPoly + 1 point count
    ''' and the same choice of closing point.
    ''' </summary>
    Sub Api_Ape_Apf(ByRef jRT As Integer, ByRef WDebNumPts As Integer, ByRef WNbPtsPoly As Integer)

        '***V8 Evo 24/07/2008 passage de ape à apf dans le process

        Dim jStr As Integer

        Api_Redim_Apf_Rt()
        Apf_JMaxTbRt = Apf_JMaxTbRt + 1
        Apf_TbRt(Apf_JMaxTbRt) = Ape_TbRt(jRT)
        Apf_TbRt(Apf_JMaxTbRt).PtrDeb = Apf_JMaxTbRtPt + 1
        Apf_TbRt(Apf_JMaxTbRt).PtrFin = Apf_JMaxTbRtPt
        Apf_TbRt(Apf_JMaxTbRt).NbPts = 0

        For jStr = WDebNumPts To WDebNumPts + WNbPtsPoly - 1
            Apf_TbRt(Apf_JMaxTbRt).PtrFin = Apf_TbRt(Apf_JMaxTbRt).PtrFin + 1
            Apf_TbRt(Apf_JMaxTbRt).NbPts = Apf_TbRt(Apf_JMaxTbRt).NbPts + 1
            Api_Redim_Apf_RtPt()
            Apf_JMaxTbRtPt = Apf_JMaxTbRtPt + 1
            Apf_TbRtPt(Apf_JMaxTbRtPt) = Ape_TbRtPt(Ape_TbRt(jRT).PtrDeb + _
               jStr - 1)
        Next jStr

        Apf_TbRt(Apf_JMaxTbRt).PtrFin = Apf_TbRt(Apf_JMaxTbRt).PtrFin + 1
        Apf_TbRt(Apf_JMaxTbRt).NbPts = Apf_TbRt(Apf_JMaxTbRt).NbPts + 1
        Api_Redim_Apf_RtPt()
        Apf_JMaxTbRtPt = Apf_JMaxTbRtPt + 1
        If WDebNumPts = 1 Or WNbPtsPoly = 1 Then
            Apf_TbRtPt(Apf_JMaxTbRtPt) = Ape_TbRtPt(Ape_TbRt(jRT).PtrDeb + WNbPtsPoly)
        Else
            Apf_TbRtPt(Apf_JMaxTbRtPt) = Ape_TbRtPt(Ape_TbRt(jRT).PtrDeb)
        End If

    End Sub

    ''' <summary>
    ''' Returns True when the chord between points JPt1 and JPt2 of polygon jRT is cut by one of its
    ''' edges. Only the edges met walking forward from JPt2 back to JPt1 are tested; for the chord
    ''' Jd–Jf around one corner, that is every edge except the two at that corner.
    ''' </summary>
    Public Function Api_VerCoupeSeg(ByRef jRT As Integer, ByRef JPt1 As Integer, _
       ByRef JPt2 As Integer) As Boolean

        Dim JCrb As Integer
        Dim JCrb2 As Integer
        Dim WX3 As Double
        Dim WY3 As Double
        Dim WX4 As Double
        Dim WY4 As Double
        Dim WRes As Short
        Dim WXInt As Double
        Dim WYint As Double
        Dim WX1 As Double
        Dim WY1 As Double
        Dim WX2 As Double
        Dim WY2 As Double

        WX1 = Apa_TbRtPt(JPt1).X : WY1 = Apa_TbRtPt(JPt1).Y
        WX2 = Apa_TbRtPt(JPt2).X : WY2 = Apa_TbRtPt(JPt2).Y

        Api_VerCoupeSeg = False

        JCrb = JPt2
        If JPt2 = Apa_TbRt(jRT).PtrFin Then
            JCrb2 = Apa_TbRt(jRT).PtrDeb
        Else
            JCrb2 = JCrb + 1
        End If

        Do
            ' Edges sharing an end with the chord are skipped, since they meet it at that end
            ' anyway.
            If JPt1 = JCrb Or JPt2 = JCrb Then
            ElseIf JPt1 = JCrb2 Or JPt2 = JCrb2 Then
            Else
                WX3 = Apa_TbRtPt(JCrb).X : WY3 = Apa_TbRtPt(JCrb).Y
                WX4 = Apa_TbRtPt(JCrb2).X : WY4 = Apa_TbRtPt(JCrb2).Y
                Mth_IntInter2D(WX1, WY1, WX2, WY2, WX3, WY3, WX4, WY4, WRes, _
                   WXInt, WYint)
                ' Only a result of 2 from Mth_IntInter2D counts as a cut; any other result leaves
                ' the answer False.
                If WRes = 2 Then
                    Api_VerCoupeSeg = True
                    Exit Do
                End If
            End If
            ' The walk stops after the edge that ends at JPt1.
            If JCrb2 = JPt1 Then Exit Do
            JCrb = JCrb2
            If JCrb2 = Apa_TbRt(jRT).PtrFin Then
                JCrb2 = Apa_TbRt(jRT).PtrDeb
            Else
                JCrb2 = JCrb2 + 1
            End If
        Loop

    End Function

    ''' <summary>
    ''' Cuts polygon jRT along the chord W1erPt–WDerPt (absolute indices). The run from W1erPt to
    ''' WDerPt becomes a new Apb polygon, and Apa keeps W1erPt followed by WDerPt and the rest, so
    ''' both share the chord. With 6 points at 11..16, W1erPt 15 and WDerPt 12, T = 6 - 3 + 1 = 4:
    ''' Apb gets 15, 16, 11, 12 and Apa keeps 15, 12, 13, 14.
    ''' </summary>
    Sub Api_Extract_Apa(ByRef jRT As Integer, ByRef W1erPt As Integer, ByRef WDerPt As Integer)

        Dim jPt As Integer
        Dim jStr As Integer
        Dim T As Integer


        ' On va se servir de l'espace comme tableau système pour les Apa générés par cette procedure
        Dim TbApa(Apa_TbRt(jRT).NbPts + 1) As st_PtApa

        ' T counts the points from W1erPt to WDerPt inclusive, wrapping past PtrFin when WDerPt
        ' comes first.
        If W1erPt >= WDerPt Then
            T = Apa_TbRt(jRT).NbPts - (W1erPt - WDerPt) + 1
        Else
            T = WDerPt - W1erPt + 1
        End If

        jPt = W1erPt
        jStr = 0
        ' The whole ring is copied into TbApa, starting at W1erPt, before anything is overwritten,
        ' because the rewrite below reuses Apa's own slots.
        Do
            jStr = jStr + 1
            TbApa(jStr) = Apa_TbRtPt(jPt)
            If jPt = Apa_TbRt(jRT).PtrFin Then
                jPt = Apa_TbRt(jRT).PtrDeb
            Else
                jPt = jPt + 1
            End If
        Loop Until jStr = Apa_TbRt(jRT).NbPts

        Api_Redim_Apb_Rt()
        Apb_JMaxTbRt = Apb_JMaxTbRt + 1
        Apb_TbRt(Apb_JMaxTbRt) = Apa_TbRt(jRT)
        Apb_TbRt(Apb_JMaxTbRt).PtrDeb = Apb_JMaxTbRtPt + 1
        Apb_TbRt(Apb_JMaxTbRt).PtrFin = Apb_JMaxTbRtPt + T
        Apb_TbRt(Apb_JMaxTbRt).NbPts = T

        For jStr = 1 To T
            Api_Redim_Apb_RtPt()
            Apb_JMaxTbRtPt = Apb_JMaxTbRtPt + 1
            Apb_TbRtPt(Apb_JMaxTbRtPt) = TbApa(jStr)
        Next jStr

        ' The remaining polygon is written back from PtrDeb, so it keeps its start and only PtrFin
        ' and NbPts shrink; the freed slots at the end stay unused.
        jPt = Apa_TbRt(jRT).PtrDeb
        Apa_TbRtPt(jPt) = TbApa(1)
        jPt = jPt + 1

        For jStr = T To Apa_TbRt(jRT).NbPts
            Apa_TbRtPt(jPt) = TbApa(jStr)
            jPt = jPt + 1
        Next jStr

        Apa_TbRt(jRT).PtrFin = jPt - 1
        Apa_TbRt(jRT).NbPts = (Apa_TbRt(jRT).PtrFin - Apa_TbRt(jRT).PtrDeb) + 1

        TbApa = Nothing

    End Sub
    '****************************************************************************

    Sub Api_Rech_Part_Apa_Convexe(ByRef jRT As Integer, ByRef JD As Integer, _
       ByRef JF As Integer, ByRef FlConvexe As Short)

        Dim res As Short
        Dim J As Integer
        Dim Jam1 As Integer
        Dim Jap1 As Integer
        Dim WT1 As Double
        Dim WT2 As Double

        ' Tests whether the piece made of the points from JD forward to JF (wrapping at PtrFin),
        ' closed by the chord JF–JD, is convex under the same rule as Api_RechApa_Convexe_Normal.
        ' JD's previous point is taken as JF and JF's next point as JD, and any result of 1 leaves
        ' FlConvexe at 0.
        FlConvexe = 0

        J = JD
        Do
            If J = JD Then
                Jam1 = JF
            ElseIf J = Apa_TbRt(jRT).PtrDeb Then
                Jam1 = Apa_TbRt(jRT).PtrFin
            Else
                Jam1 = J - 1
            End If

            If J = JF Then
                Jap1 = JD
            ElseIf J = Apa_TbRt(jRT).PtrFin Then
                Jap1 = Apa_TbRt(jRT).PtrDeb
            Else
                Jap1 = J + 1
            End If

            'TEST CONCAVITE OU CONVEXITE
            res = Api_Ver_3Pts_Convexe_normal(Apa_TbRtPt(Jam1).X, Apa_TbRtPt(Jam1).Y, _
               Apa_TbRtPt(J).X, Apa_TbRtPt(J).Y, Apa_TbRtPt(Jap1).X, _
               Apa_TbRtPt(Jap1).Y)

            '***V12
            If res = 1 Then
                Exit Sub
            End If
            ' The scan ends after JF, whose next point is JD.
            If J = JF Then Exit Do
            J = Jap1
        Loop

        FlConvexe = 1
        Exit Sub

    End Sub

    '****************************************************************************
    '**Recopie Apb dans Apa
    '***V13 évo > renommage de la sub.
    Sub Api_Recop_Apb_Apa()

        Dim jRT As Integer
        Dim JPt As Integer

        ' Apa is regrown only when its capacity does not exceed Apb's, with margins of 500 records
        ' and 5000 points. The plain ReDim drops old content, and all entries up to the Apb
        ' counters are then copied in.
        If Apa_JAllocTbRt <= Apb_JAllocTbRt Then
            Apa_JAllocTbRt = Apb_JAllocTbRt + 500
            ReDim Apa_TbRt(Apa_JAllocTbRt + 2)
        End If

        If Apa_JAllocTbRtPt <= Apb_JAllocTbRtPt Then
            Apa_JAllocTbRtPt = Apb_JAllocTbRtPt + 5000
            ReDim Apa_TbRtPt(Apa_JAllocTbRtPt + 2)
        End If

        ' The counters are set before the empty check, so an empty Apb leaves Apa empty too.
        Apa_JMaxTbRt = Apb_JMaxTbRt
        Apa_JMaxTbRtPt = Apb_JMaxTbRtPt

        If Apb_JMaxTbRt = 0 Then Exit Sub

        For jRT = 1 To Apb_JMaxTbRt
            Apa_TbRt(jRT) = Apb_TbRt(jRT)
        Next jRT

        For JPt = 1 To Apb_JMaxTbRtPt
            Apa_TbRtPt(JPt) = Apb_TbRtPt(JPt)
        Next JPt

    End Sub

    '****************************************************************************
    '**Recopie Apf dans ape
    '***V8 évo 24/07/2008 Pour passage de ape à apf dans le process.
    Sub Api_Recop_Apf_Ape()

        Dim jRT As Integer
        Dim JPt As Integer

        ' Same copy from Apf into Ape, with the same growth margins.
        If Ape_JAllocTbRt <= Apf_JAllocTbRt Then
            Ape_JAllocTbRt = Apf_JAllocTbRt + 500
            ReDim Ape_TbRt(Ape_JAllocTbRt + 2)
        End If

        If Ape_JAllocTbRtPt <= Apf_JAllocTbRtPt Then
            Ape_JAllocTbRtPt = Apf_JAllocTbRtPt + 5000
            ReDim Ape_TbRtPt(Ape_JAllocTbRtPt + 2)
        End If

        Ape_JMaxTbRt = Apf_JMaxTbRt
        Ape_JMaxTbRtPt = Apf_JMaxTbRtPt

        If Apf_JMaxTbRt = 0 Then Exit Sub

        For jRT = 1 To Apf_JMaxTbRt
            Ape_TbRt(jRT) = Apf_TbRt(jRT)
        Next jRT

        For JPt = 1 To Apf_JMaxTbRtPt
            Ape_TbRtPt(JPt) = Apf_TbRtPt(JPt)
        Next JPt

    End Sub

    '****************************************************************************
    Public Function Api_VerCrbCroise() As Short

        Dim JRT As Integer
        Dim WRes As Short


        ' Returns 0 when no outline crosses itself and 3 when any does. The loop still visits
        ' every outline, yielding to the UI on each.
        Api_VerCrbCroise = False

        For JRT = 1 To Apa_JMaxTbRt
            Application.DoEvents()

            If Api_Ver1crbCroise(JRT) = 1 Then
                Api_VerCrbCroise = 3
            End If
        Next JRT

    End Function
    '****************************************************************************
    Public Function Api_Ver1crbCroise(ByRef NoCrb As Integer) As Short

        'Renvoie false si un des tronçons du segmt n'est pas coupé par un
        'autre segment
        Dim WRes As Short
        Dim WXInt As Double
        Dim WYint As Double

        Dim JPt As Integer
        Dim JDebRc As Integer
        Dim JFinRc As Integer
        Dim JM1 As Integer
        Dim JM2 As Integer
        Dim JM3 As Integer

        Dim WPt1 As T_PtTri
        Dim WPt2 As T_PtTri
        Dim WPt3 As T_PtTri
        Dim WPt4 As T_PtTri

        'Valeurs de ces variables authentiques
        Dim WX1 As Double
        Dim WY1 As Double
        Dim WX2 As Double
        Dim WY2 As Double

        Dim WX3 As Double
        Dim WY3 As Double
        Dim WX4 As Double
        Dim WY4 As Double

        ' Returns 1 when two non-adjacent edges of Apa outline NoCrb meet, and 0 otherwise.
        ' Outlines where PtrFin - PtrDeb is under 3 (triangles) are never tested.
        Api_Ver1crbCroise = False

        JDebRc = Apa_TbRt(NoCrb).PtrDeb
        JFinRc = Apa_TbRt(NoCrb).PtrFin

        'Si > 3
        If JFinRc - JDebRc >= 3 Then
            ' Pairs each edge JM2–JM2+1 with every later edge JM3–JM3+1 at least two positions on,
            ' so edges sharing a point are never paired. The closing edge PtrFin–PtrDeb is handled
            ' after this loop.
            For JM2 = JDebRc To JFinRc - 3

                JM1 = JM2
                WPt1.X = Apa_TbRtPt(JM1).X
                WPt1.Y = Apa_TbRtPt(JM1).Y

                JPt = JM2 + 1
                JM1 = JPt
                WPt2.X = Apa_TbRtPt(JM1).X
                WPt2.Y = Apa_TbRtPt(JM1).Y

                For JM3 = JM2 + 2 To JFinRc - 1
                    JM1 = JM3
                    WPt3.X = Apa_TbRtPt(JM1).X
                    WPt3.Y = Apa_TbRtPt(JM1).Y

                    JPt = JM3 + 1
                    JM1 = JPt
                    WPt4.X = Apa_TbRtPt(JM1).X
                    WPt4.Y = Apa_TbRtPt(JM1).Y

                    'Recherche intersection SEGMT JM - SEGMT JPT

                    WX1 = WPt1.X : WY1 = WPt1.Y
                    WX2 = WPt2.X : WY2 = WPt2.Y
                    WX3 = WPt3.X : WY3 = WPt3.Y
                    WX4 = WPt4.X : WY4 = WPt4.Y

                    ' Mth_Inter2D is used for the meeting point of the two lines. A non-zero WRes
                    ' counts only if that point lies inside the bounding boxes of both segments,
                    ' boxes included, so touching at an end counts as a crossing.
                    Mth_Inter2D(WX1, WY1, WX2, WY2, WX3, WY3, WX4, WY4, WRes, _
                       WXInt, WYint)

                    If WRes <> 0 Then
                        If WXInt < WPt1.X And WXInt < WPt2.X Then
                        ElseIf WXInt > WPt1.X And WXInt > WPt2.X Then
                        ElseIf WYint < WPt1.Y And WYint < WPt2.Y Then
                        ElseIf WYint > WPt1.Y And WYint > WPt2.Y Then
                        ElseIf WXInt < WPt3.X And WXInt < WPt4.X Then
                        ElseIf WXInt > WPt3.X And WXInt > WPt4.X Then
                        ElseIf WYint < WPt3.Y And WYint < WPt4.Y Then
                        ElseIf WYint > WPt3.Y And WYint > WPt4.Y Then
                        Else
                            GoTo Fini
                        End If
                    End If

                Next JM3
            Next JM2

            ' The closing edge PtrFin–PtrDeb is tested against the edges from PtrDeb+1 to
            ' PtrFin-1, which leaves out the two edges sharing its ends.
            WPt1.X = Apa_TbRtPt(JFinRc).X
            WPt1.Y = Apa_TbRtPt(JFinRc).Y

            WPt2.X = Apa_TbRtPt(JDebRc).X
            WPt2.Y = Apa_TbRtPt(JDebRc).Y


            For JM3 = JDebRc + 1 To JFinRc - 2
                JM1 = JM3
                WPt3.X = Apa_TbRtPt(JM1).X
                WPt3.Y = Apa_TbRtPt(JM1).Y
                JPt = JM3 + 1
                JM1 = JPt
                WPt4.X = Apa_TbRtPt(JM1).X
                WPt4.Y = Apa_TbRtPt(JM1).Y
                'Recherche intersection SEGMT JM - SEGMT JPT

                WX1 = WPt1.X : WY1 = WPt1.Y
                WX2 = WPt2.X : WY2 = WPt2.Y
                WX3 = WPt3.X : WY3 = WPt3.Y
                WX4 = WPt4.X : WY4 = WPt4.Y

                Mth_Inter2D(WX1, WY1, WX2, WY2, WX3, WY3, WX4, WY4, WRes, _
                   WXInt, WYint)

                If WRes <> 0 Then
                    If WXInt < WPt1.X And WXInt < WPt2.X Then
                    ElseIf WXInt > WPt1.X And WXInt > WPt2.X Then
                    ElseIf WYint < WPt1.Y And WYint < WPt2.Y Then
                    ElseIf WYint > WPt1.Y And WYint > WPt2.Y Then
                    ElseIf WXInt < WPt3.X And WXInt < WPt4.X Then
                    ElseIf WXInt > WPt3.X And WXInt > WPt4.X Then
                    ElseIf WYint < WPt3.Y And WYint < WPt4.Y Then
                    ElseIf WYint > WPt3.Y And WYint > WPt4.Y Then
                    Else
                        GoTo Fini
                    End If
                End If
            Next JM3

        End If

        ' No crossing was found, so the function value stays 0.
        Exit Function

Fini:

        Api_Ver1crbCroise = 1

    End Function

    '****************************************************************************
    Public Sub Api_Dessine_Poly(ByRef jRT As Integer, ByRef W1erPt As Integer, _
       ByRef WDerPt As Integer, ByRef XBoucles As Integer)

    End Sub
    '****************************************************************************
    Public Sub Api_Ver_DerPt_HorsPoly(ByRef jRT As Integer, ByRef W1erPt As Integer, _
       ByRef JCours As Integer, ByRef JP1 As Integer, ByRef res As Short, _
       ByRef NbPts As Integer)

        Dim JPt As Integer
        Dim Y As Integer
        Dim YX As Double
        Dim YY As Double
        Dim JCrb As Integer
        Dim JCrb2 As Integer
        Dim JLib As Short
        Dim JGau As Short
        Dim res2 As Short
        Dim XInt As Double
        Dim YInt As Double

        'CALCUL NBRE DE POINTS ET INFO HORSITUDE DU POINT

        If W1erPt >= JCours Then
            ' NbPts counts the points from W1erPt to JCours inclusive, wrapping past PtrFin. For
            ' example, 8 points at 1..8 with W1erPt 7 and JCours 2 gives 8 - 5 + 1 = 4 (7, 8, 1,
            ' 2).
            NbPts = Apa_TbRt(jRT).NbPts - (W1erPt - JCours) + 1
        Else
            NbPts = JCours - W1erPt + 1
        End If

        ' res stays 1 unless the edges of the piece W1erPt..JCours, closed back to W1erPt, cross
        ' the vertical through JP1 both above and below JP1. In that case JP1 is taken as lying
        ' inside the piece and res becomes 0.
        res = 1
        JLib = 0
        JGau = 0

        JCrb = Apa_TbRt(jRT).PtrDeb
        JCrb2 = Apa_TbRt(jRT).PtrFin

        JPt = W1erPt

        Do
            ' The last edge runs from JCours back to W1erPt, closing the piece.
            If JPt = JCours Then
                Y = W1erPt
            ElseIf JPt = JCrb2 Then
                Y = JCrb
            Else
                Y = JPt + 1
            End If

            'JP1 est à droite ou à gauche du positionnement initial
            Mth_IntInter2D(Apa_TbRtPt(JP1).X, -50000, Apa_TbRtPt(JP1).X, _
               50000, Apa_TbRtPt(JPt).X, Apa_TbRtPt(JPt).Y, _
               Apa_TbRtPt(Y).X, Apa_TbRtPt(Y).Y, res2, XInt, YInt)


            ' Each edge is intersected with the vertical segment at JP1's X between the two
            ' constant Y bounds; results 0 and 1 are ignored.
            If res2 = 0 Or res2 = 1 Then

            Else

                ' A crossing above JP1 sets JLib and one below sets JGau; a crossing at exactly
                ' JP1's Y sets neither.
                If YInt > Apa_TbRtPt(JP1).Y Then JLib = 1
                If YInt < Apa_TbRtPt(JP1).Y Then JGau = 1

            End If

            If JPt = JCours Then Exit Do
            If JPt = JCrb2 Then
                JPt = JCrb
            Else
                JPt = JPt + 1
            End If
        Loop
        If JLib = 1 And JGau = 1 Then res = 0
    End Sub
    '****************************************************************************
    Public Sub Api_Decoupe_Concave_Convexe(ByRef MaxPts As Integer)

        ' Nota : Le paramétre apb_xtb sert de par amétre système SEULEMENT pour
        ' l'ensemble des sub decoupe_concave_pts
        ' lien entre une Apa concave convexe et l'Apb convexe qui en découle

        Dim FlCnvx As Short
        Dim FlDel1 As Boolean
        Dim FlDel2 As Integer
        Dim JPt As Integer
        Dim JPt2 As Integer
        Dim JPt3 As Integer
        Dim Ja As Integer
        Dim Jd As Integer
        Dim Jf As Integer
        Dim FlPolySimple As Short
        Dim WResCnvx As Short
        Dim FlCoupSeg As Boolean

        Dim Locked As Integer
        Dim JRT As Integer
        Dim JD1 As Integer
        Dim JF1 As Integer
        Dim WFin As Integer
        Dim WPts As Integer
        Dim M As Integer
        Dim p As Integer
        Dim Jstr As Integer
        Dim Z As Integer

        Dim WS As Single
        Dim JJ As Integer
        Dim WNbBclAppl As Integer
        Dim PctAvct As Double


        ' Runs at most two passes. Each pass cuts every Apa polygon into pieces in Apb and copies
        ' Apb over Apa; the second pass (Locked = 1) sends the first pass's pieces once more
        ' through the collinear clean-up, the convexity test and the size split.
        Locked = 0

        Do


            ' The first pass sizes Apb at five times the Apa record count and twice the Apa point
            ' capacity, while the second uses 1.1 times. The Redim helpers grow either array on
            ' demand.
            If Locked = 0 Then

                Apb_JAllocTbRt = Apa_JMaxTbRt * 5
                Apb_JMaxTbRt = 0
                ReDim Apb_TbRt(Apb_JAllocTbRt + 1)

                Apb_JAllocTbRtPt = Apa_JAllocTbRtPt * 2
                Apb_JMaxTbRtPt = 0
                ReDim Apb_TbRtPt(Apb_JAllocTbRtPt + 1)
            Else
                Apb_JAllocTbRt = CInt(Apa_JMaxTbRt * 1.1)
                Apb_JMaxTbRt = 0
                ReDim Apb_TbRt(Apb_JAllocTbRt + 1)

                Apb_JAllocTbRtPt = CInt(Apa_JAllocTbRtPt * 1.1)
                Apb_JMaxTbRtPt = 0
                ReDim Apb_TbRtPt(Apb_JAllocTbRtPt + 1)
            End If


            For JRT = 1 To Apa_JMaxTbRt
                Application.DoEvents()

                ' Keeps cutting pieces off polygon JRT, which Api_Extract_Apa shrinks in place,
                ' until what is left is copied whole, split by size, or drops under three points.
                Do
                    WNbBclAppl = WNbBclAppl + 1

                    'Suppression des sections alignés dans un poly
                    Api_Desalign_Apa(JRT)

                    ' A polygon reduced below three points is dropped without anything being
                    ' copied to Apb.
                    If Apa_TbRt(JRT).NbPts < 3 Then Exit Do


                    'Recherche son statut convexe
                    If Apa_TbRt(JRT).NbPts < 4 Then
                        FlCnvx = 1
                    Else
                        Api_RechApa_Convexe_Normal(Apa_TbRt(JRT).PtrDeb, Apa_TbRt(JRT).PtrFin, FlCnvx)
                    End If

                    ' A triangle is copied to Apb whole.
                    If Apa_TbRt(JRT).NbPts < 4 Then
                        Api_Apa_Apb(JRT, 1, Apa_TbRt(JRT).NbPts - 1)
                        Exit Do
                    End If

                    'recherhce des points à supprimer pour obtenir un polygone simple
                    If FlCnvx = 1 Then

                        'Si le poly en question
                        ' est convexe et a plus de MaxPts, Alors on le découpe pour accélerer le
                        'processus
                        If Apa_TbRt(JRT).NbPts > MaxPts Then
                            'Divise le poly en poly de MaxPts.
                            ' Nombre de polys de MaxPts

                            Ja = Mth_PartEnt((Apa_TbRt(JRT).NbPts - 2) / (MaxPts - 2))
                            ' A convex polygon with N points above MaxPts is split into a fan of
                            ' pieces sharing its first point, each piece covering MaxPts - 2 of
                            ' the N - 2 fan triangles. JJ is what is left after Ja whole pieces,
                            ' and a positive remainder adds one piece: with N = 120 and MaxPts =
                            ' 50, 118 over 48 gives Ja 2 and JJ 22, so Ja becomes 3.
                            JJ = Apa_TbRt(JRT).NbPts - 2 - (Ja * (MaxPts - 2))
                            If JJ > 0 Then Ja = Ja + 1
                            Jd = MaxPts
                            FlDel2 = 1
                            ' Trace for N = 120: piece 1 copies points 1..49 plus 50, and FlDel2
                            ' becomes 50. Piece 2 copies 50..98 plus point 1, and FlDel2 becomes
                            ' 98. The last piece copies 98..120 plus point 1, 24 points, so
                            ' consecutive pieces share one point, which is why middle steps
                            ' advance by JPt2 - 1.
                            For M = 1 To Ja
                                If M = 1 Then
                                    JPt2 = Jd - 1
                                    Api_Apa_Apb(JRT, FlDel2, JPt2)
                                    FlDel2 = FlDel2 + JPt2
                                ElseIf M = Ja Then
                                    JPt2 = Apa_TbRt(JRT).NbPts - FlDel2 + 1
                                    Api_Apa_Apb(JRT, FlDel2, JPt2)
                                Else
                                    JPt2 = Jd - 1
                                    Api_Apa_Apb(JRT, FlDel2, JPt2)
                                    FlDel2 = FlDel2 + JPt2 - 1
                                End If
                            Next
                            Exit Do
                        Else
                            Api_Apa_Apb(JRT, 1, Apa_TbRt(JRT).NbPts - 1)
                            Exit Do
                        End If

                    Else

                        'Polygon concave
                        'Recherche le Pt concave
                        JPt = Apa_TbRt(JRT).PtrDeb

                        ' Finds the first corner from PtrDeb whose turn test returns 1, the value
                        ' the convexity scan treated as concave. Such a corner exists because the
                        ' polygon failed that scan, and Jd and Jf are left as its neighbours.
                        Do

                            If JPt = Apa_TbRt(JRT).PtrDeb Then
                                Jd = Apa_TbRt(JRT).PtrFin
                            Else
                                Jd = JPt - 1
                            End If

                            If JPt = Apa_TbRt(JRT).PtrFin Then
                                Jf = Apa_TbRt(JRT).PtrDeb
                            Else
                                Jf = JPt + 1
                            End If


                            WResCnvx = Api_Ver_3Pts_Convexe_normal(Apa_TbRtPt(Jd).X, _
                               Apa_TbRtPt(Jd).Y, Apa_TbRtPt(JPt).X, Apa_TbRtPt(JPt).Y, _
                               Apa_TbRtPt(Jf).X, Apa_TbRtPt(Jf).Y)

                            If WResCnvx = 1 Then Exit Do

                            JPt = JPt + 1

                        Loop


                        'Si Poly == 4 Pts TRIANGLE Alors pas de recherche, décoube Simple multiple
                        If Apa_TbRt(JRT).NbPts = 4 Then


                            'PAS CONVEXE
                            'WAB et WCD de JPT1

                            JD1 = JPt
                            ' Four-point polygon: cuts off the triangle made of the concave
                            ' corner, its next point and the one after. For example, points 1..4
                            ' concave at 2 put 2, 3, 4 into Apb and leave 2, 4, 1 in Apa for the
                            ' next round.
                            If Jf = Apa_TbRt(JRT).PtrFin Then
                                JF1 = Apa_TbRt(JRT).PtrDeb
                            Else
                                JF1 = Jf + 1
                            End If

                            Api_Extract_Apa(JRT, JD1, JF1)
                        Else

                            ' Otherwise walks forward from the point after the concave corner,
                            ' looking for a corner to cut at. FlPolySimple lets the walk pass JF1
                            ' once; a second arrival means a whole lap without a usable corner,
                            ' which jumps to Recup and leaves the rest of this polygon out of Apb.
                            FlPolySimple = 0
                            JF1 = Jf
                            JPt = Jf
                            Do


                                If JPt = JF1 Then
                                    If FlPolySimple Then
                                        GoTo Recup
                                    Else
                                        FlPolySimple = 1
                                    End If
                                End If

                                If JPt = Apa_TbRt(JRT).PtrDeb Then
                                    Jd = Apa_TbRt(JRT).PtrFin
                                Else
                                    Jd = JPt - 1
                                End If

                                If JPt = Apa_TbRt(JRT).PtrFin Then
                                    Jf = Apa_TbRt(JRT).PtrDeb
                                Else
                                    Jf = JPt + 1
                                End If


                                WResCnvx = Api_Ver_3Pts_Convexe_normal(Apa_TbRtPt(Jd).X, _
                                   Apa_TbRtPt(Jd).Y, Apa_TbRtPt(JPt).X, Apa_TbRtPt(JPt).Y, _
                                   Apa_TbRtPt(Jf).X, Apa_TbRtPt(Jf).Y)


                                'Si convexe on avance
                                If WResCnvx = 1 Then
                                    JPt = Jf

                                Else


                                    ' A corner whose test is not 1 is used only if the chord from
                                    ' its previous point to its next point is not cut by another
                                    ' edge; when it is cut, the walk moves on.
                                    FlCoupSeg = Api_VerCoupeSeg(JRT, Jd, Jf)
                                    If FlCoupSeg Then
                                        'découpage et rechexa. apa_xtb(jd)-apa_xtb(jf)
                                        JPt = Jf
                                    Else
                                        'on arrete
                                        Exit Do
                                    End If

                                End If

                            Loop


                            ' The piece starts at JF1, the point before the chosen corner, and
                            ' grows forward one point at a time.
                            JF1 = Jd
                            Do
                                ' Recherche si poly remplaçant est convexe
                                Jd = JPt
                                ' Each step moves the corner JPt on by one, then tests the new
                                ' corner, the chord from JF1 to the new Jf, and the convexity of
                                ' the whole piece JF1..Jf.
                                JPt = Jf
                                If JPt = Apa_TbRt(JRT).PtrFin Then
                                    Jf = Apa_TbRt(JRT).PtrDeb
                                Else
                                    Jf = JPt + 1
                                End If

                                WResCnvx = Api_Ver_3Pts_Convexe_normal(Apa_TbRtPt(Jd).X, _
                                   Apa_TbRtPt(Jd).Y, Apa_TbRtPt(JPt).X, Apa_TbRtPt(JPt).Y, _
                                   Apa_TbRtPt(Jf).X, Apa_TbRtPt(Jf).Y)


                                ' The piece stops at JPt when the next corner returns 1 or when
                                ' the chord JF1–Jf is cut; these exits skip the containment check.
                                If WResCnvx = 1 Then
                                    GoTo Suite
                                End If
                                FlCoupSeg = Api_VerCoupeSeg(JRT, JF1, Jf)
                                If FlCoupSeg Then GoTo Suite
                                ' The loop keeps growing while the piece JF1..Jf stays convex. On
                                ' leaving it, JPt is the last point of the largest convex piece
                                ' found.
                                Api_Rech_Part_Apa_Convexe(JRT, JF1, Jf, FlCnvx)

                            Loop While FlCnvx = 1

                            'Retourne 1 si le dernier pt du vecteur string n'empiete pas
                            'sur la face courante, sinon 0.
                            Api_Ver_DerPt_HorsPoly(JRT, JF1, JPt, Jf, WResCnvx, WPts)

                            ' A res other than 1 means Jf, the first point left out, lies between
                            ' the piece's edges vertically. WFin is then moved two points forward
                            ' from JF1, with wrap.
                            If WResCnvx <> 1 Then
                                '*********NOUVEAU*************** 03/06/07
                                'Modif V1.31.
                                'Recherche le prochain pt convexe à partir de Jf

                                WFin = JF1
                                If WFin = Apa_TbRt(JRT).PtrFin Then
                                    WFin = Apa_TbRt(JRT).PtrDeb
                                Else
                                    WFin = WFin + 1
                                End If

                                If WFin = Apa_TbRt(JRT).PtrFin Then
                                    WFin = Apa_TbRt(JRT).PtrDeb
                                Else
                                    WFin = WFin + 1
                                End If
                                ' The cut made at Suite ends at JPt, so the piece shrinks to
                                ' the triangle JF1..WFin.
                                JPt = WFin
                            End If

Suite:

                            'Construit la face en elle-mm
                            'A partir de JF1 jusqu'à Jf
                            WFin = JPt
                            ' Api_Extract_Apa moves JF1..WFin into Apb and leaves Apa with JF1,
                            ' WFin and the rest, so the inner loop continues on a smaller polygon.
                            Api_Extract_Apa(JRT, JF1, WFin)

                        End If

                    End If

                Loop


' Recup sits just before Next, so jumping here abandons the rest of polygon JRT and moves on to
' the next one.
Recup:

            Next

            'Copie Apb dans Apa

            Api_Recop_Apb_Apa()
            ' The passes end after the second copy; Apb is released below.
            If Locked <> 0 Then Exit Do
            Locked = 1

        Loop

        Apb_TbRt = Nothing
        Apb_TbRtPt = Nothing

    End Sub
    '***************************************************************************
    'Subpour apc
    Sub Api_Dessine_Apb(ByRef jRT As Integer)

    End Sub
    '***************************************************************************

    Sub Api_Desalign_Apa(ByRef jRT As Integer)

        Dim Ja As Integer
        Dim Jam1 As Integer
        Dim Jap1 As Integer
        Dim JJ As Integer
        Dim JPtDeb As Integer
        Dim JPtFin As Integer
        Dim WResSect As Short


        'Sortie si Poly à moins de 3 Pts
        JPtDeb = Apa_TbRt(jRT).PtrDeb
        JPtFin = Apa_TbRt(jRT).PtrFin
        ' Removes, from the ring PtrDeb..PtrFin of Apa polygon jRT, each corner that
        ' Math_Ver_3Pts_Convexe reports as 0 (collinear). Polygons under three points are left as
        ' they are.
        If JPtFin - JPtDeb + 1 < 3 Then Exit Sub

        Ja = JPtDeb
        Do
            If Ja = JPtDeb Then
                Jam1 = JPtFin
            Else
                Jam1 = Ja - 1
            End If

            If Ja = JPtFin Then
                Jap1 = JPtDeb
            Else
                Jap1 = Ja + 1
            End If


            WResSect = Math_Ver_3Pts_Convexe(Apa_TbRtPt(Jam1).X, Apa_TbRtPt(Jam1).Y, _
               Apa_TbRtPt(Ja).X, Apa_TbRtPt(Ja).Y, Apa_TbRtPt(Jap1).X, _
               Apa_TbRtPt(Jap1).Y)

            ' A collinear last point is dropped by shortening the range, which ends the scan. Any
            ' other point is removed by shifting the later points down, and Ja is not advanced:
            ' with 1, 2, 3, 4 and 2 collinear, 3 moves into slot 2 and is then tested between 1
            ' and 4.
            If WResSect = 0 Then

                If Ja = JPtFin Then

                    Apa_TbRt(jRT).PtrFin = Apa_TbRt(jRT).PtrFin - 1
                    Apa_TbRt(jRT).NbPts = Apa_TbRt(jRT).NbPts - 1
                    Exit Do
                End If


                For JJ = Ja + 1 To JPtFin
                    Apa_TbRtPt(JJ - 1) = Apa_TbRtPt(JJ)
                Next JJ

                Apa_TbRt(jRT).PtrFin = Apa_TbRt(jRT).PtrFin - 1
                JPtFin = JPtFin - 1
                Apa_TbRt(jRT).NbPts = Apa_TbRt(jRT).NbPts - 1

                ' Stops once fewer than three points remain.
                If Apa_TbRt(jRT).NbPts < 3 Then Exit Do

                GoTo Suite
            End If

            If Ja = JPtFin Then
                Exit Do
            Else
                Ja = Ja + 1
            End If

Suite:

        Loop

    End Sub

    '************************************************
    'Sub pour apc
    Sub Api_Dessine_Apb_Line(ByRef jRT As Integer)

    End Sub

    ''' <summary>
    ''' Fans each convex Apa polygon into triangles around its first point: points 1..5 give
    ''' (1,2,3), (1,3,4), (1,4,5), so N points give N - 2 triangles. Triangles are copied whole, and
    ''' the result replaces Apa through Api_Recop_Apb_Apa.
    ''' </summary>
    Sub Api_Transform_en_Triangles()

        'Agit sur les poly convexes pour les transformer en triangle CAD 3 pts
        Dim jRT As Integer
        Dim JD As Integer
        Dim JF As Integer
        Dim JPt As Integer

        If Apa_JMaxTbRt = 0 Then Exit Sub

        ' Apb is sized at five times the records and three times the points, then grown on demand
        ' by the Redim helpers.
        Apb_JAllocTbRt = Apa_JMaxTbRt * 5
        Apb_JAllocTbRtPt = Apa_JMaxTbRtPt * 3

        ReDim Apb_TbRt(Apb_JAllocTbRt)
        ReDim Apb_TbRtPt(Apb_JAllocTbRtPt)

        Apb_JMaxTbRt = 0
        Apb_JMaxTbRtPt = 0

        For jRT = 1 To Apa_JMaxTbRt

            If Apa_TbRt(jRT).NbPts = 3 Then
                Api_Apa_Apb(jRT, 1, 2)
            Else
                JD = Apa_TbRt(jRT).PtrDeb
                JF = Apa_TbRt(jRT).PtrFin

                ' Each triangle keeps the source record's fields; only its pointers and its count
                ' of 3 differ.
                For JPt = JD + 1 To JF - 1
                    Api_Redim_Apb_Rt()
                    Apb_JMaxTbRt = Apb_JMaxTbRt + 1
                    Apb_TbRt(Apb_JMaxTbRt) = Apa_TbRt(jRT)
                    Apb_TbRt(Apb_JMaxTbRt).PtrDeb = Apb_JMaxTbRtPt + 1
                    Apb_TbRt(Apb_JMaxTbRt).PtrFin = Apb_JMaxTbRtPt + 3
                    Apb_TbRt(Apb_JMaxTbRt).NbPts = 3

                    Api_Redim_Apb_RtPt()
                    Apb_JMaxTbRtPt = Apb_JMaxTbRtPt + 1
                    Apb_TbRtPt(Apb_JMaxTbRtPt) = Apa_TbRtPt(JD)

                    Api_Redim_Apb_RtPt()
                    Apb_JMaxTbRtPt = Apb_JMaxTbRtPt + 1
                    Apb_TbRtPt(Apb_JMaxTbRtPt) = Apa_TbRtPt(JPt)

                    Api_Redim_Apb_RtPt()
                    If JPt = JF Then
                        Apb_JMaxTbRtPt = Apb_JMaxTbRtPt + 1
                        Apb_TbRtPt(Apb_JMaxTbRtPt) = Apa_TbRtPt(JD)

                    Else
                        Apb_JMaxTbRtPt = Apb_JMaxTbRtPt + 1
                        Apb_TbRtPt(Apb_JMaxTbRtPt) = Apa_TbRtPt(JPt + 1)
                    End If

                Next JPt
            End If

        Next jRT

        Api_Recop_Apb_Apa()

    End Sub
    '***V13 évo 
    Sub Api_Redim_Apb_Rt()

        ' Grows Apb records by 500, keeping content, when the used count has reached the capacity.
        ' Callers run it just before incrementing Apb_JMaxTbRt, so the next index fits.
        If Apb_JMaxTbRt = Apb_JAllocTbRt Then
            Apb_JAllocTbRt = Apb_JAllocTbRt + 500
            ReDim Preserve Apb_TbRt(Apb_JAllocTbRt)
        End If

    End Sub

    Sub Api_Redim_Apb_RtPt()

        ' Same rule for Apb points, growing by 5000.
        If Apb_JMaxTbRtPt = Apb_JAllocTbRtPt Then
            Apb_JAllocTbRtPt = Apb_JAllocTbRtPt + 5000
            ReDim Preserve Apb_TbRtPt(Apb_JAllocTbRtPt)
        End If

    End Sub

    Sub Api_Redim_Apa_Rt()

        ' Apa counterparts, with the same steps of 500 records and 5000 points.
        If Apa_JMaxTbRt = Apa_JAllocTbRt Then
            Apa_JAllocTbRt = Apa_JAllocTbRt + 500
            ReDim Preserve Apa_TbRt(Apa_JAllocTbRt)
        End If

    End Sub

    Sub Api_Redim_Apa_RtPt()

        If Apa_JMaxTbRtPt = Apa_JAllocTbRtPt Then
            Apa_JAllocTbRtPt = Apa_JAllocTbRtPt + 5000
            ReDim Preserve Apa_TbRtPt(Apa_JAllocTbRtPt)
        End If
    End Sub

    Sub Api_Redim_Ape_RtPt()

        If Ape_JMaxTbRtPt = Ape_JAllocTbRtPt Then
            ' The Ape, Apf and Apg helpers follow the same rule but grow points by 500 as well as
            ' records.
            Ape_JAllocTbRtPt = Ape_JAllocTbRtPt + 500
            ReDim Preserve Ape_TbRtPt(Ape_JAllocTbRtPt)
        End If

    End Sub

    Sub Api_Redim_Ape_Rt()

        If Ape_JMaxTbRt = Ape_JAllocTbRt Then
            Ape_JAllocTbRt = Ape_JAllocTbRt + 500
            ReDim Preserve Ape_TbRt(Ape_JAllocTbRt)
        End If

    End Sub

    Sub Api_Redim_Apf_RtPt()

        If Apf_JMaxTbRtPt = Apf_JAllocTbRtPt Then
            Apf_JAllocTbRtPt = Apf_JAllocTbRtPt + 500
            ReDim Preserve Apf_TbRtPt(Apf_JAllocTbRtPt)
        End If

    End Sub
    Sub Api_Redim_Apf_Rt()

        If Apf_JMaxTbRt = Apf_JAllocTbRt Then
            Apf_JAllocTbRt = Apf_JAllocTbRt + 500
            ReDim Preserve Apf_TbRt(Apf_JAllocTbRt)
        End If

    End Sub

    Sub Api_Redim_Apg_RtPt()

        If Apg_JMaxTbRtPt = Apg_JAllocTbRtPt Then
            Apg_JAllocTbRtPt = Apg_JAllocTbRtPt + 500
            ReDim Preserve Apg_TbRtPt(Apg_JAllocTbRtPt)
        End If

    End Sub
    Sub Api_Redim_Apg_Rt()

        If Apg_JMaxTbRt = Apg_JAllocTbRt Then
            Apg_JAllocTbRt = Apg_JAllocTbRt + 500
            ReDim Preserve Apg_TbRt(Apg_JAllocTbRt)
        End If

    End Sub
    '***modif V1.66
    Public Sub Api_Calc_Normale_Vecteur(ByRef p1 As st_ptXYZ, _
       ByRef p2 As st_ptXYZ, ByRef p3 As st_ptXYZ, ByRef Res As st_ptXYZ)

        ' Cross product of p1 - p2 and p2 - p3, not normalised. For example, p1 (1,0,0), p2
        ' (0,0,0), p3 (0,-1,0) gives (0,0,1), and swapping two points flips its sign.
        Res.X = (p1.Y - p2.Y) * (p2.Z - p3.Z) - (p1.Z - p2.Z) * (p2.Y - p3.Y)
        Res.Y = (p1.Z - p2.Z) * (p2.X - p3.X) - (p1.X - p2.X) * (p2.Z - p3.Z)
        Res.Z = (p1.X - p2.X) * (p2.Y - p3.Y) - (p1.Y - p2.Y) * (p2.X - p3.X)
        Exit Sub


    End Sub

    ''' <summary>
    ''' Sizes Apa at five times the Sais record count and three times the Sais point count, with
    ''' counters reset; Api_Decoupe_Poly calls it before appending.
    ''' </summary>
    Sub Api_Alloc_ApaRT_RtPt()

        'Alloc. Tb Spa en Alloc Apa (Tb Spa)
        Apa_JAllocTbRt = Sais_JMaxRt * 5
        Apa_JMaxTbRt = 0
        ReDim Apa_TbRt(Apa_JAllocTbRt + 1)

        Apa_JAllocTbRtPt = Sais_JMaxRtPt * 3
        Apa_JMaxTbRtPt = 0
        ReDim Apa_TbRtPt(Apa_JAllocTbRtPt + 1)

    End Sub
    '****************************************************************************
    Sub Api_DecApe_2Seg(ByRef JRt As Integer, ByRef RTbPt() As st_TInt)
        'Découpe un seg de 4 pts en 2 segments
        'préparation de la découpe de l'Apa en 2 Apa (03/11/2009)

        Call Api_Redim_Apf_Rt()
        ' Splits Ape record JRt at the point RTbPt(1).IInt into two 2-point Apf records: first
        ' point to split point, then split point to last point. Points between PtrDeb and PtrFin
        ' are not copied, and both records keep the Ape record's other fields.
        Apf_JMaxTbRt = Apf_JMaxTbRt + 1
        'Construit Le Segment 1
        Apf_TbRt(Apf_JMaxTbRt) = Ape_TbRt(JRt)
        Apf_TbRt(Apf_JMaxTbRt).PtrDeb = Apf_JMaxTbRtPt + 1
        Apf_TbRt(Apf_JMaxTbRt).PtrFin = Apf_JMaxTbRtPt + 2
        Apf_TbRt(Apf_JMaxTbRt).NbPts = 2

        Call Api_Redim_Apf_RtPt()
        Apf_JMaxTbRtPt = Apf_JMaxTbRtPt + 1
        Apf_TbRtPt(Apf_JMaxTbRtPt) = Ape_TbRtPt(Ape_TbRt(JRt).PtrDeb)

        Call Api_Redim_Apf_RtPt()
        Apf_JMaxTbRtPt = Apf_JMaxTbRtPt + 1
        Apf_TbRtPt(Apf_JMaxTbRtPt).X = RTbPt(1).IInt.X
        Apf_TbRtPt(Apf_JMaxTbRtPt).Y = RTbPt(1).IInt.Y

        'Construit Le Segment 2
        Call Api_Redim_Apf_Rt()
        Apf_JMaxTbRt = Apf_JMaxTbRt + 1
        Apf_TbRt(Apf_JMaxTbRt) = Ape_TbRt(JRt)
        Apf_TbRt(Apf_JMaxTbRt).PtrDeb = Apf_JMaxTbRtPt + 1
        Apf_TbRt(Apf_JMaxTbRt).PtrFin = Apf_JMaxTbRtPt + 2
        Apf_TbRt(Apf_JMaxTbRt).NbPts = 2

        Call Api_Redim_Apf_RtPt()
        Apf_JMaxTbRtPt = Apf_JMaxTbRtPt + 1
        Apf_TbRtPt(Apf_JMaxTbRtPt).X = RTbPt(1).IInt.X
        Apf_TbRtPt(Apf_JMaxTbRtPt).Y = RTbPt(1).IInt.Y

        Call Api_Redim_Apf_RtPt()
        Apf_JMaxTbRtPt = Apf_JMaxTbRtPt + 1
        Apf_TbRtPt(Apf_JMaxTbRtPt) = Ape_TbRtPt(Ape_TbRt(JRt).PtrFin)

    End Sub
    '****************************************************************************
    'Cette subroutine est appelée dans l'evo apa, en substitution à la cub
    'Api_DecApd_2Poly, laquelle travaillait sur le tableau de périmètre à 3 pts
    'Elle travaille cette foi sur le poly APF in construction

    'L'APF initial est remplacé par deux Polys partielles.
    'Les mêmes polys transitent en APd.

    Sub Api_DecApe_2Poly(ByRef JRt As Integer, ByRef RTbPt() As st_TInt)
        'Découpe un poly en 2 poly sur la base de 2 segments d'un triangle

        Dim JPt As Integer
        Dim JStr As Integer
        Dim JS2 As Integer
        Dim JS3 As Integer
        Dim StrJ As Integer
        ' WD is the working ring: the Ape points with the two cut points inserted, so it needs
        ' NbPts + 2 slots.
        Dim WD(Ape_TbRt(JRt).NbPts + 2) As st_PtApa
        Dim JDeb As Integer
        Dim JFin As Integer
        Dim Pt As Integer
        Dim JStrDeb1 As Integer
        Dim JStrFin1 As Integer
        Dim ResDégén As Integer

        ' Orders the two cuts so that RTbPt(1) has the lower point index P1. RTbPt(3) is
        ' overwritten as swap space, so the array must have that slot.
        If RTbPt(1).P1 > RTbPt(2).P1 Then
            RTbPt(3) = RTbPt(1)
            RTbPt(1) = RTbPt(2)
            RTbPt(2) = RTbPt(3)
        End If

        StrJ = 0
        JDeb = Ape_TbRt(JRt).PtrDeb
        JFin = Ape_TbRt(JRt).PtrFin
        JPt = JDeb


' Copies points from PtrDeb up to point P1 of the first cut, then inserts its IInt point with zero
' texture coordinates and records that WD slot in JStrDeb1. If P1 is never met, the routine aborts
' with a message box before adding anything to Apf.
Next_:  StrJ = StrJ + 1
        WD(StrJ) = Ape_TbRtPt(JPt)
        If JPt = RTbPt(1).P1 Then
            StrJ = StrJ + 1
            WD(StrJ).X = RTbPt(1).IInt.X
            WD(StrJ).Y = RTbPt(1).IInt.Y
            WD(StrJ).TexX = 0
            WD(StrJ).TexY = 0
            JStrDeb1 = StrJ
        Else
            If JPt = JFin Then
                MsgBox("Anormal 1 Dec_2Poly")
                GoTo End_
            Else
                JPt = JPt + 1
                GoTo Next_
            End If
        End If

        If JPt = JFin Then
            MsgBox("Anormal 2 Dec_2Poly")
            GoTo End_
        Else
            JPt = JPt + 1
        End If

' Does the same for the second cut, starting after the first cut's point, so equal P1 values reach
' the third abort.
Next_2: StrJ = StrJ + 1
        WD(StrJ) = Ape_TbRtPt(JPt)
        If JPt = RTbPt(2).P1 Then
            StrJ = StrJ + 1
            WD(StrJ).X = RTbPt(2).IInt.X
            WD(StrJ).Y = RTbPt(2).IInt.Y
            WD(StrJ).TexX = 0
            WD(StrJ).TexY = 0
            JStrFin1 = StrJ
        Else
            If JPt = JFin Then
                MsgBox("Anormal 3 Dec_2Poly")
                GoTo End_
            Else
                JPt = JPt + 1
                GoTo Next_2
            End If
        End If

        'Traitement Pt 1-3
Next_4: If JPt = JFin Then GoTo Exit_1
        ' The remaining points up to PtrFin complete the ring, and StrJ ends as NbPts + 2.
        StrJ = StrJ + 1
        JPt = JPt + 1
        WD(StrJ) = Ape_TbRtPt(JPt)

        GoTo Next_4

Exit_1:

        'Finalise Ape
        'Construit Pol en cours
        Call Api_Redim_Apf_Rt()
        ' The first piece is WD from JStrDeb1 to JStrFin1. With 6 points and cuts after points 2
        ' and 4, WD is 1, 2, I1, 3, 4, I2, 5, 6, and this piece is I1, 3, 4, I2.
        Apf_JMaxTbRt = Apf_JMaxTbRt + 1
        Apf_TbRt(Apf_JMaxTbRt) = Ape_TbRt(JRt)
        Apf_TbRt(Apf_JMaxTbRt).PtrDeb = Apf_JMaxTbRtPt + 1
        Apf_TbRt(Apf_JMaxTbRt).PtrFin = Apf_JMaxTbRtPt
        Apf_TbRt(Apf_JMaxTbRt).NbPts = 0

        For JStr = JStrDeb1 To JStrFin1

            Call Api_Redim_Apf_RtPt()
            Apf_JMaxTbRtPt = Apf_JMaxTbRtPt + 1
            Apf_TbRt(Apf_JMaxTbRt).PtrFin = Apf_TbRt(Apf_JMaxTbRt).PtrFin + 1
            Apf_TbRt(Apf_JMaxTbRt).NbPts = Apf_TbRt(Apf_JMaxTbRt).NbPts + 1

            Apf_TbRtPt(Apf_JMaxTbRtPt) = WD(JStr)

        Next JStr

        ' A piece left with fewer than three points after duplicate removal is dropped by lowering
        ' the record count. Its points stay in Apf_TbRtPt as unused slots.
        Call Api_Verif_Del_Poly_Degenerated_Apf(Apf_JMaxTbRt, ResDégén)
        If ResDégén = 1 Then Apf_JMaxTbRt = Apf_JMaxTbRt - 1

        'Construit Pol en cours
        Call Api_Redim_Apf_Rt()
        Apf_JMaxTbRt = Apf_JMaxTbRt + 1
        Apf_TbRt(Apf_JMaxTbRt) = Ape_TbRt(JRt)
        Apf_TbRt(Apf_JMaxTbRt).PtrDeb = Apf_JMaxTbRtPt + 1
        Apf_TbRt(Apf_JMaxTbRt).PtrFin = Apf_JMaxTbRtPt
        Apf_TbRt(Apf_JMaxTbRt).NbPts = 0

        ' The second piece walks WD from JStrFin1 forward, wrapping from StrJ to 1, back to
        ' JStrDeb1: in the example I2, 5, 6, 1, 2, I1. The two pieces share the chord I1–I2.
        JStr = JStrFin1
        Do

            Call Api_Redim_Apf_RtPt()
            Apf_JMaxTbRtPt = Apf_JMaxTbRtPt + 1
            Apf_TbRt(Apf_JMaxTbRt).PtrFin = Apf_TbRt(Apf_JMaxTbRt).PtrFin + 1
            Apf_TbRt(Apf_JMaxTbRt).NbPts = Apf_TbRt(Apf_JMaxTbRt).NbPts + 1
            Apf_TbRtPt(Apf_JMaxTbRtPt) = WD(JStr)

            If JStr = JStrDeb1 Then Exit Do

            If JStr = StrJ Then
                JStr = 1
            Else
                JStr = JStr + 1
            End If

        Loop

        'Verif. degénerescence
        Call Api_Verif_Del_Poly_Degenerated_Apf(Apf_JMaxTbRt, ResDégén)
        If ResDégén = 1 Then Apf_JMaxTbRt = Apf_JMaxTbRt - 1

' The aborts come here before any piece is added, so no earlier Apf record is checked.
End_:
        WD = Nothing

    End Sub

    '****************************************************************************
    Sub Api_Verif_Del_Poly_Degenerated_Apf(ByRef JRt As Integer, ByRef ResVerif As Integer)

        'Vérifie le poly en cours et supprime les points en doubles.
        'S'il reste moins de 3 pts, le poly est automatiquement supprimé

        Dim JPt As Integer
        Dim JPt2 As Integer
        Dim JDeb As Integer
        Dim JFin As Integer
        Dim WNumPtDeb As Integer

        ResVerif = 0

        WNumPtDeb = Apf_TbRt(JRt).PtrDeb
        JDeb = Apf_TbRt(JRt).PtrDeb
        JFin = Apf_TbRt(JRt).PtrFin

        ' ResVerif becomes 1 when Apf record JRt starts or ends with fewer than three points, and
        ' the callers then drop the record.
        If JFin - JDeb + 1 < 3 Then
            ResVerif = 1
            Exit Sub

        End If

        ' Compares each point with the next one in the ring, the last with the first. Points
        ' closer than 10^-13 in both X and Y count as duplicates.
        JPt = JDeb
Suiv:
        If JPt = JFin Then
            JDeb = WNumPtDeb
        Else
            JDeb = JPt + 1
        End If

        If Abs(Apf_TbRtPt(JPt).X - Apf_TbRtPt(JDeb).X) < 10 ^ -13 And _
           Abs(Apf_TbRtPt(JPt).Y - Apf_TbRtPt(JDeb).Y) < 10 ^ -13 Then

            ' When the last point equals the first, the last point is dropped and the scan ends
            ' without testing further.
            If JDeb = WNumPtDeb Then
                'Recherche et supprime le dernier pt
                Apf_TbRt(JRt).NbPts = Apf_TbRt(JRt).NbPts - 1
                Apf_TbRt(JRt).PtrFin = Apf_TbRt(JRt).PtrFin - 1
                GoTo End_
            End If

            ' Otherwise JPt is removed by shifting the later points down. JPt is not advanced, so
            ' the point now in its slot is compared with its new successor.
            For JPt2 = JPt To JFin - 1
                Apf_TbRtPt(JPt2) = Apf_TbRtPt(JPt2 + 1)
            Next JPt2
            Apf_TbRt(JRt).NbPts = Apf_TbRt(JRt).NbPts - 1
            Apf_TbRt(JRt).PtrFin = Apf_TbRt(JRt).PtrFin - 1
            JFin = JFin - 1
        Else
            ' The scan ends after the last point has been compared with the first.
            If JPt = JFin Then GoTo End_
            JPt = JPt + 1
        End If
        GoTo Suiv

End_:
        ' The final count decides the result, so a record shrunk below three points by the
        ' removals is also reported as degenerate.
        If Apf_TbRt(JRt).NbPts < 3 Then ResVerif = 1


    End Sub

End Module
