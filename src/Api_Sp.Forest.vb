' Scatters tree objects over forest outlines. Api_Sp_Create_TbArbres loads the deciduous and
' coniferous tree models listed in the settings file and measures them. It then walks each forest
' outline in jittered rows, picking a model and a height for each spot, and finally reloads,
' reshapes and stores each placed tree. The model list Api_TbArbres and the placement list
' Api_TbCarTree are module-level arrays; the two Redim helpers grow them and they are erased when
' generation ends. Api_Sp_AdrX_Coupe_Poly supplies each row's horizontal extent,
' Api_Sp_Dim_Translate_Rot_Arbres moves the converted mesh in place before storing, and a separate
' lookup returns an object's comment text by object type.
Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Partial Module Api_Sp
	
	
    ''' <summary>
    ''' Runs in three phases: load and measure models, lay out tree spots for each forest region,
    ''' then convert and store each spot as an object. Errors are written to Gl_NbFicLog and flagged
    ''' by setting Gl_ErrApiGene to 1. A model that fails to load does not stop the run, but a
    ''' conversion failure in the store phase stops all remaining trees.
    ''' </summary>
    Sub Api_Sp_Create_TbArbres()
        Dim DensiteDense_min As Double
        Dim DensiteDense_max As Double
        Dim DensiteMoyen_min As Double
        Dim DensiteMoyen_max As Double
        Dim DensiteFaible_min As Double
        Dim DensiteFaible_max As Double
        Dim hminFeuill As Double
        Dim hmaxFeuill As Double
        Dim hminCone As Double
        Dim hmaxCone As Double

        Dim randArbre As Integer
        Dim i As Integer
        Dim j As Integer
        Dim k As Integer

        Dim Dist As Double
        Dim DeltaDist As Double

        Dim Pc As Double
        Dim Ph As Double

        Dim PtrDescr As Integer
        Dim phF_min As Double
        Dim phF_Max As Double
        Dim phC_min As Double
        Dim phC_Max As Double
        Dim DistF_min As Double
        Dim DistC_min As Double
        Dim DistC_Max As Double
        Dim X As Double
        Dim Dx As Double
        Dim nfeui As Integer
        Dim nconif As Integer
        Dim Depas As Double
        Dim Rx As Double
        Dim Ry As Double
        Dim RandX As Double
        Dim RandY As Double
        Dim Surfxmin As Double
        Dim Surfxmax As Double
        Dim SurfyHaut As Double
        Dim SurfyBas As Double
        Dim CoupeY As Double
        Dim CoupeYFin As Double
        Dim SurfxGauche As Double
        Dim SurfxDroit As Double
        Dim RandHaut As Double
        Dim SensX As Double
        Dim SensY As Double
        Dim NomArbre As String
        Dim NomDataArbre As String
        Dim ChainValX As String
        Dim PtrTreeDX As Integer
        Dim PtrFinDX As Integer
        Dim PtrRetDXConv As Integer
        Dim RandomDensite As Double

        ' Regions are indexed from 1, so a zero count means there is no forest outline to fill.
        If Apa_JMaxTbRt = 0 Then Exit Sub

        ' Recup des Paramètres generaux des arbres
        DensiteDense_min = VB.Val(IniReadValue("Arbres", "Densite_Dense_Min", "0.5", Base_Param))
        ' Density settings are multiples of the average model footprint. The min value gives the
        ' spacing base Dist, the max gives DeltaDist, and the gap between them sets the random
        ' jitter.
        DensiteDense_max = VB.Val(IniReadValue("Arbres", "Densite_Dense_Max", "0.9", Base_Param))
        DensiteMoyen_min = VB.Val(IniReadValue("Arbres", "Densite_Moy_Min", "1.5", Base_Param))
        DensiteMoyen_max = VB.Val(IniReadValue("Arbres", "Densite_Moy_Max", "2.3", Base_Param))
        DensiteFaible_min = VB.Val(IniReadValue("Arbres", "Densite_Faible_Min", "4.1", Base_Param))
        DensiteFaible_max = VB.Val(IniReadValue("Arbres", "Densite_Faible_Max", "6.1", Base_Param))
        ' Height settings are multiples of the forest's mean height for each kind of tree, not of
        ' the model's own height.
        hminFeuill = VB.Val(IniReadValue("Arbres", "MinHauteur_Feuillus", "0.74", Base_Param))
        hmaxFeuill = VB.Val(IniReadValue("Arbres", "MaxHauteur_Feuillus", "1.26", Base_Param))
        hminCone = VB.Val(IniReadValue("Arbres", "MinHauteur_Coniferes", "0.74", Base_Param))
        hmaxCone = VB.Val(IniReadValue("Arbres", "MaxHauteur_Coniferes", "1.26", Base_Param))

        'RecupDataArbres Feuillu
        Api_Jmax_TbArbres = -1
        ' Both lists start empty (Jmax = -1) with a preset capacity, which the Redim helpers
        ' extend in steps of 10 and 500.
        Api_Jalloc_TbArbres = 10
        ReDim Api_TbArbres(Api_Jalloc_TbArbres)

        Api_Jmax_TbCarTree = -1
        Api_Jalloc_TbCarTree = 500
        ReDim Api_TbCarTree(Api_Jalloc_TbCarTree)

        Api_NbFeuillusBase = 0
        Api_NbConiferesBase = 0
        i = 0


        ' Keys 0 through 20 of the section are tried in turn. A missing key or a missing file is
        ' skipped silently, while a file that XConvDX rejects (nonzero return) is logged and
        ' flagged without stopping the loop.
        Do
            My.Application.DoEvents()
            ' Assigning the trimmed text to the Integer j turns it back into the same number under
            ' Option Strict Off.
            j = VB.Trim(Str(i))
            NomArbre = IniReadValue("Feuillus", j, "", Base_Param)
            If NomArbre <> "" Then
                ChainValX = Sys_AddSlashDir(Base_Path) & "Resource\Arbres\" & NomArbre
                If System.IO.File.Exists(ChainValX) Then
                    Call XConvDX(ChainValX, False, "", PtrRetDXConv)
                    If PtrRetDXConv = 0 Then
                        'Alloc DS Tb
                        Call Api_Sp_Redim_TbArbres()

                        ' The Redim call comes before the increment, so the new index never passes
                        ' the allocated bound.
                        Api_Jmax_TbArbres = Api_Jmax_TbArbres + 1
                        Api_TbArbres(Api_Jmax_TbArbres).Nom = NomArbre
                        Api_TbArbres(Api_Jmax_TbArbres).Model = "F"
                        Call Api_Sp_Calc_XYZ_minmax(Api_TbArbres(Api_Jmax_TbArbres).Xmin, Api_TbArbres(Api_Jmax_TbArbres).Ymin, Api_TbArbres(Api_Jmax_TbArbres).zmin, Api_TbArbres(Api_Jmax_TbArbres).Xmax, Api_TbArbres(Api_Jmax_TbArbres).Ymax, Api_TbArbres(Api_Jmax_TbArbres).zmax)
                        Api_NbFeuillusBase = Api_NbFeuillusBase + 1
                    Else
                        PrintLine(Gl_NbFicLog, Sys_Lang("Err0006") & " " & ChainValX)
                        Gl_ErrApiGene = 1
                    End If
                End If
            End If
            i = i + 1
        Loop While (i <= 20)
        i = 0
        ' Conifers are appended after all deciduous models, so conifer k sits at index
        ' Api_NbFeuillusBase + k; the model choice below relies on this order.
        Do
            My.Application.DoEvents()
            j = VB.Trim(Str(i))
            NomArbre = IniReadValue("Coniferes", j, "", Base_Param)
            If NomArbre <> "" Then
                ChainValX = Sys_AddSlashDir(Base_Path) & "Resource\Arbres\" & NomArbre
                If System.IO.File.Exists(ChainValX) Then
                    Call XConvDX(ChainValX, False, "", PtrRetDXConv)
                    If PtrRetDXConv = 0 Then

                        'Alloc DS Tb
                        Call Api_Sp_Redim_TbArbres()

                        Api_Jmax_TbArbres = Api_Jmax_TbArbres + 1
                        Api_TbArbres(Api_Jmax_TbArbres).Nom = NomArbre
                        Api_TbArbres(Api_Jmax_TbArbres).Model = "C"
                        Call Api_Sp_Calc_XYZ_minmax(Api_TbArbres(Api_Jmax_TbArbres).Xmin, Api_TbArbres(Api_Jmax_TbArbres).Ymin, Api_TbArbres(Api_Jmax_TbArbres).zmin, Api_TbArbres(Api_Jmax_TbArbres).Xmax, Api_TbArbres(Api_Jmax_TbArbres).Ymax, Api_TbArbres(Api_Jmax_TbArbres).zmax)
                        Api_NbConiferesBase = Api_NbConiferesBase + 1
                    Else
                        PrintLine(Gl_NbFicLog, Sys_Lang("Err0006") & " " & ChainValX)
                        Gl_ErrApiGene = 1
                    End If

                End If
            End If
            i = i + 1
        Loop While (i <= 20)
        ' With no model of either kind nothing can be placed, so the run is logged and stopped
        ' here.
        If Api_NbFeuillusBase = 0 And Api_NbConiferesBase = 0 Then
            PrintLine(Gl_NbFicLog, Sys_Lang("Err0007"))
            Gl_ErrApiGene = 1
            Exit Sub
        End If

        DistC_min = 0
        DistC_Max = 0
        DistF_min = 0
        ' DistF_min becomes the mean footprint over all models, taking the larger of the x and y
        ' extents of each. DistC_Max becomes the mean height of the deciduous models and DistC_min
        ' that of the conifers. Example: footprints of 8 and 12 give DistF_min = 10.
        For i = 0 To Api_Jmax_TbArbres
            DistF_min = DistF_min + System.Math.Max(Api_TbArbres(i).Xmax - Api_TbArbres(i).Xmin, Api_TbArbres(i).Ymax - Api_TbArbres(i).Ymin)
            If Api_TbArbres(i).Model = "F" Then
                DistC_Max = DistC_Max + Api_TbArbres(i).zmax - Api_TbArbres(i).zmin
            End If
            If Api_TbArbres(i).Model = "C" Then
                DistC_min = DistC_min + Api_TbArbres(i).zmax - Api_TbArbres(i).zmin
            End If
        Next i

        DistF_min = DistF_min / (Api_Jmax_TbArbres + 1)
        DistC_Max = DistC_Max / Api_NbFeuillusBase
        DistC_min = DistC_min / Api_NbConiferesBase

        For j = 1 To Apa_JMaxTbRt

            My.Application.DoEvents()
            PtrDescr = Apa_TbRt(j).PtrDescr

            nconif = 0
            nfeui = 0
            ' Scale factors applied to the mean deciduous model height, so the final height spans
            ' hminFeuill to hmaxFeuill times the forest's mean deciduous height. Example:
            ' Haut_Moy_Feuillus = 20 with the defaults 0.74 and 1.26 gives heights from 14.8 to
            ' 25.2, whatever the models' own size.
            phF_min = hminFeuill * Gl_TbForet(PtrDescr).Haut_Moy_Feuillus / DistC_Max
            phF_Max = hmaxFeuill * Gl_TbForet(PtrDescr).Haut_Moy_Feuillus / DistC_Max


            ' Same scaling for conifers, measured against their own mean model height.
            phC_min = hminCone * Gl_TbForet(PtrDescr).Haut_Moy_Coniferes / DistC_min
            phC_Max = hmaxCone * Gl_TbForet(PtrDescr).Haut_Moy_Coniferes / DistC_min


            ' Example with DistF_min = 10 and the dense defaults: Dist = 5 and DeltaDist = 9. Rows
            ' and trees then advance by (9 + 5) / 2 = 7, and each tree is shifted by up to 4 in x
            ' and in y.
            Select Case Gl_TbForet(PtrDescr).Opt_Densite
                Case Pop_Densite.E_Dense : Dist = DistF_min * DensiteDense_min : DeltaDist = DistF_min * DensiteDense_max
                Case Pop_Densite.E_Moy : Dist = DistF_min * DensiteMoyen_min : DeltaDist = DistF_min * DensiteMoyen_max
                Case Else : Dist = DistF_min * DensiteFaible_min : DeltaDist = DistF_min * DensiteFaible_max
            End Select
            PtrTreeDX = Apa_TbRt(j).PtrDeb
            PtrFinDX = Apa_TbRt(j).PtrFin
            ' Sentinels for the bounding box of the region's outline points PtrDeb..PtrFin.
            SurfyHaut = -9999999999999
            SurfyBas = 9999999999999
            Surfxmin = 9999999999999
            Surfxmax = -9999999999999
            For k = PtrTreeDX To PtrFinDX
                If Apa_TbRtPt(k).X < Surfxmin Then Surfxmin = Apa_TbRtPt(k).X
                If Apa_TbRtPt(k).X > Surfxmax Then Surfxmax = Apa_TbRtPt(k).X
                If Apa_TbRtPt(k).Y < SurfyBas Then SurfyBas = Apa_TbRtPt(k).Y
                If Apa_TbRtPt(k).Y > SurfyHaut Then SurfyHaut = Apa_TbRtPt(k).Y
            Next k
            X = Surfxmin
            ' A region with no x width gets no trees.
            If X >= Surfxmax Then Continue For
            ' Rows start and end half a spacing inside the box; a box thinner than one spacing
            ' makes CoupeYFin < CoupeY and the region is skipped.
            CoupeY = SurfyBas + Dist / 2
            CoupeYFin = SurfyHaut - Dist / 2

            If CoupeYFin < CoupeY Then Continue For

            Do
                ' Finds the x extent of the outline along the row y = CoupeY, then pulls each
                ' end in by half a spacing. A row with no crossing returns 0 for both ends and is
                ' skipped by the test below.
                Call Api_Sp_AdrX_Coupe_Poly(j, CoupeY, SurfxGauche, SurfxDroit)
                SurfxGauche = SurfxGauche + Dist / 2
                SurfxDroit = SurfxDroit - Dist / 2
                ' A row too narrow for a tree jumps straight to the row advance.
                If SurfxDroit < SurfxGauche Then GoTo suiv

                '******************
                Do
                    ' Choix index Arbre
                    If Gl_TbForet(PtrDescr).Chk_Feuillus = True And Gl_TbForet(PtrDescr).Pc_Feuillus = 100 Then
                        'Forcé uniquement sur des feuillus
                        randArbre = Rnd() * Api_NbFeuillusBase
                        ' Assigning a Double to the Integer rounds it, so Rnd() * 3 can give 3.
                        ' The clamp keeps the index inside the deciduous block 0..NbFeuillusBase -
                        ' 1.
                        If randArbre > (Api_NbFeuillusBase - 1) Then randArbre = Api_NbFeuillusBase - 1
                        If randArbre < 0 Then randArbre = 0
                    ElseIf Gl_TbForet(PtrDescr).Chk_Coniferes = True And Gl_TbForet(PtrDescr).PC_Coniferes = 100 Then
                        'Forcé uniquement sur des coniferes
                        randArbre = Rnd() * Api_NbConiferesBase
                        If randArbre > (Api_NbConiferesBase - 1) Then randArbre = Api_NbConiferesBase - 1
                        ' Shifts the draw into the conifer block that follows the deciduous
                        ' models.
                        randArbre = randArbre + Api_NbFeuillusBase
                    ElseIf nfeui = 0 And nconif = 0 Then
                        'Premier arbre
                        randArbre = System.Math.Round(Rnd() * (Api_Jmax_TbArbres + 1), 0) - 1
                        If randArbre > Api_Jmax_TbArbres Then randArbre = Api_Jmax_TbArbres
                        If randArbre < 0 Then randArbre = 0
                    Else
                        ' Pc and Ph measure how far each kind has got relative to its target
                        ' share, and the kind that is behind is placed next. Example: targets of
                        ' 60 deciduous and 40 conifer with 3 and 1 placed give Ph = 5 and Pc =
                        ' 2.5, so a conifer follows.
                        Pc = (nconif / Gl_TbForet(PtrDescr).PC_Coniferes) * 100
                        Ph = (nfeui / Gl_TbForet(PtrDescr).Pc_Feuillus) * 100
                        ' Conifers are picked only when the model list holds at least one.
                        If Ph > (Pc) And Api_NbConiferesBase > 0 Then
                            'Coniferes
                            randArbre = System.Math.Round(Rnd() * Api_NbConiferesBase, 0) - 1
                            If randArbre > (Api_NbConiferesBase - 1) Then randArbre = Api_NbConiferesBase - 1
                            If randArbre < 0 Then randArbre = 0
                            randArbre = randArbre + Api_NbFeuillusBase
                        Else
                            'Feuillus
                            randArbre = System.Math.Round(Rnd() * Api_NbFeuillusBase, 0) - 1
                            If randArbre > (Api_NbFeuillusBase - 1) Then randArbre = Api_NbFeuillusBase - 1
                            If randArbre < 0 Then randArbre = 0
                        End If
                    End If
                    ' Depas is the jitter range; Rx and Ry are each a random fraction of it.
                    Depas = DeltaDist - Dist
                    RandomDensite = Rnd()
                    Rx = RandomDensite * Depas
                    RandomDensite = Rnd()
                    Ry = Depas * RandomDensite

                    RandomDensite = Rnd()
                    ' A random sign on each axis makes the offset span -Depas..Depas around the
                    ' grid point.
                    If RandomDensite < 0.5 Then
                        SensX = -1
                    Else
                        SensX = 1
                    End If
                    RandomDensite = Rnd()
                    If RandomDensite < 0.5 Then
                        SensY = -1
                    Else
                        SensY = 1
                    End If
                    RandX = SurfxGauche + Rx * SensX
                    RandY = CoupeY + Ry * SensY
                    ' The drawn scale is multiplied back by the mean model height of that kind, so
                    ' Dx is the target height itself.
                    If Api_TbArbres(randArbre).Model = "F" Then
                        Depas = phF_Max - phF_min
                        RandomDensite = Rnd()
                        RandHaut = phF_min + Depas * RandomDensite
                        Dx = DistC_Max * RandHaut
                    Else
                        Depas = phC_Max - phC_min
                        RandomDensite = Rnd()
                        RandHaut = phC_min + Depas * RandomDensite
                        Dx = DistC_min * RandHaut
                    End If

                    ' Grows the placement list if needed before the new entry is written.
                    Call Api_Sp_Redim_TbCarTree()
                    Api_Jmax_TbCarTree = Api_Jmax_TbCarTree + 1
                    Api_TbCarTree(Api_Jmax_TbCarTree).Hauteur = Dx
                    Api_TbCarTree(Api_Jmax_TbCarTree).Index = randArbre
                    Api_TbCarTree(Api_Jmax_TbCarTree).X = RandX
                    Api_TbCarTree(Api_Jmax_TbCarTree).Y = RandY

                    ' These counts feed the share balance used for the next choice in this region.
                    If Api_TbArbres(randArbre).Model = "F" Then
                        nfeui = nfeui + 1
                    Else
                        nconif = nconif + 1
                    End If
                    ' Moves along the row by the same step used between rows.
                    SurfxGauche = SurfxGauche + (DeltaDist + Dist) / 2
                Loop While SurfxGauche < SurfxDroit
                '***********

suiv:
                ' Reached both after a filled row and from the skip, so every row advances by one
                ' step.
                CoupeY = CoupeY + (DeltaDist + Dist) / 2
            Loop While CoupeY < CoupeYFin
        Next j

        ' Each placement converts its model file again before transforming it, because
        ' Api_Sp_Dim_Translate_Rot_Arbres rewrites the Gl_MeshDX coordinates in place rather than
        ' working on a copy.
        If Api_Jmax_TbCarTree <> -1 Then
            For i = 0 To Api_Jmax_TbCarTree
                My.Application.DoEvents()
                NomDataArbre = Sys_AddSlashDir(Base_Resource) & "\Arbres\" & Api_TbArbres(Api_TbCarTree(i).Index).Nom
                Call XConvDX(NomDataArbre, False, "", PtrRetDXConv)
                ' A conversion failure here ends the whole placement loop; trees already stored
                ' stay stored.
                If PtrRetDXConv <> 0 Then
                    PrintLine(Gl_NbFicLog, Sys_Lang("Err0008") & " " & NomDataArbre)
                    Gl_ErrApiGene = 1
                    Exit For
                Else
                    ' The texture reference is a quoted path with forward slashes, lowercased and
                    ' written to slot 1 of Gl_ChainesDX. When there is no slot 1, the tree is
                    ' neither transformed nor stored.
                    ChainValX = """" & Sys_DelSlashDir(Gl_Ini_Dir_Condor) & "/Landscapes/" & Gl_YourScene & "/World/Textures/TreesFS.dds"""
                    ChainValX = ChainValX.Replace("\", "/")
                    If Gl_JMax_chainesDX >= 1 Then
                        Gl_ChainesDX(1) = ChainValX.ToLower()

                        Call Api_Sp_Dim_Translate_Rot_Arbres(Api_TbCarTree(i).Hauteur, Api_TbCarTree(i).X, Api_TbCarTree(i).Y, Api_TbCarTree(i).Index)
                        ' The object is stored under the model name with the prefix "Auto ".
                        Call Api_Sp_Stocke_Objet("Auto " & Api_TbArbres(Api_TbCarTree(i).Index).Nom)
                    End If
                End If
            Next i
        End If

        ' Both working lists are released, since they only serve this call.
        Erase Api_TbArbres
        Erase Api_TbCarTree

    End Sub
	
	
    ''' <summary>
    ''' Grows the model list by 10 slots when the last allocated index is already in use. Example:
    ''' with Jmax = Jalloc = 10 the array grows to 20 and the next entry goes to index 11.
    ''' </summary>
    Sub Api_Sp_Redim_TbArbres()
        'Fonction Alloue un bloc mémoire

        If Api_Jmax_TbArbres = Api_Jalloc_TbArbres Then
            Api_Jalloc_TbArbres = Api_Jalloc_TbArbres + 10
            ReDim Preserve Api_TbArbres(Api_Jalloc_TbArbres)
        End If

    End Sub
	
	
    ''' <summary>
    ''' Same growth rule for the placement list, in steps of 500.
    ''' </summary>
    Sub Api_Sp_Redim_TbCarTree()
        'Fonction Alloue un bloc mémoire

        If Api_Jmax_TbCarTree = Api_Jalloc_TbCarTree Then
            Api_Jalloc_TbCarTree = Api_Jalloc_TbCarTree + 500
            ReDim Preserve Api_TbCarTree(Api_Jalloc_TbCarTree)
        End If

    End Sub
	
	
    ''' <summary>
    ''' Finds where the vertical line x = DebX crosses the outline and returns the lower and upper
    ''' crossing y. Every edge, including the closing edge from the last point back to the first, is
    ''' intersected with a segment from y = 100000 to y = -100000, so the outline must lie within
    ''' that range.
    ''' </summary>
    Sub Api_Sp_AdrY_Coupe_Poly(ByRef Japa As Integer, ByRef DebX As Double, ByRef yHaut As Double, ByRef yBas As Double)
        Dim i As Integer
        Dim NbCoupe As Integer
        Dim ValRetFct As Short
        ' CoupY is created at 0 on each call, so a line with fewer than two crossings yields 0 for
        ' each missing end.
        Dim CoupY(1) As Double
        Dim X1 As Double
        Dim Y1 As Double
        Dim X2 As Double
        Dim Y2 As Double
        Dim DebPoly As Integer
        Dim FinPoly As Integer
        Dim xint As Double
        Dim yint As Double

        DebPoly = Apa_TbRt(Japa).PtrDeb
        FinPoly = Apa_TbRt(Japa).PtrFin
        NbCoupe = 0
        For i = DebPoly To FinPoly
            X1 = Apa_TbRtPt(i).X
            Y1 = Apa_TbRtPt(i).Y
            If i = FinPoly Then
                X2 = Apa_TbRtPt(DebPoly).X
                Y2 = Apa_TbRtPt(DebPoly).Y
            Else
                X2 = Apa_TbRtPt(i + 1).X
                Y2 = Apa_TbRtPt(i + 1).Y
            End If
            Call Mth_IntInter2D(X1, Y1, X2, Y2, DebX, 100000, DebX, -100000, ValRetFct, xint, yint)
            If ValRetFct = 2 Or ValRetFct = 3 Then 'coupe en deux pt
                ' The first crossing fills slot 0 and each later one overwrites slot 1, so a
                ' concave outline gives the span between the first and last crossings met.
                If NbCoupe = 0 Then CoupY(0) = yint : NbCoupe = 1 Else CoupY(1) = yint : NbCoupe = 2
            End If
        Next i
        yBas = System.Math.Min(CoupY(0), CoupY(1))
        yHaut = System.Math.Max(CoupY(0), CoupY(1))

    End Sub
	
	
    ''' <summary>
    ''' Horizontal counterpart used for each planting row. It intersects every edge, including the
    ''' closing one, with the segment from x = 100000 to x = -100000 at y = yBas, and keeps the
    ''' first and last crossings in the same way as the vertical version.
    ''' </summary>
    Sub Api_Sp_AdrX_Coupe_Poly(ByRef Japa As Integer, ByRef yBas As Double, ByRef xGauche As Double, ByRef xDroit As Double)
        Dim i As Integer
        Dim NbCoupe As Integer
        Dim ValRetFct As Short
        Dim CoupX(1) As Double
        Dim X1 As Double
        Dim Y1 As Double
        Dim X2 As Double
        Dim Y2 As Double
        Dim DebPoly As Integer
        Dim FinPoly As Integer
        Dim xint As Double
        Dim yint As Double

        DebPoly = Apa_TbRt(Japa).PtrDeb
        FinPoly = Apa_TbRt(Japa).PtrFin
        NbCoupe = 0
        For i = DebPoly To FinPoly
            X1 = Apa_TbRtPt(i).X
            Y1 = Apa_TbRtPt(i).Y
            If i = FinPoly Then
                X2 = Apa_TbRtPt(DebPoly).X
                Y2 = Apa_TbRtPt(DebPoly).Y
            Else
                X2 = Apa_TbRtPt(i + 1).X
                Y2 = Apa_TbRtPt(i + 1).Y
            End If
            Call Mth_IntInter2D(X1, Y1, X2, Y2, 100000, yBas, -100000, yBas, ValRetFct, xint, yint)
            If ValRetFct = 2 Or ValRetFct = 3 Then 'coupe en deux pt
                If NbCoupe = 0 Then CoupX(0) = xint : NbCoupe = 1 Else CoupX(1) = xint : NbCoupe = 2
            End If
        Next i
        xGauche = System.Math.Min(CoupX(0), CoupX(1))
        xDroit = System.Math.Max(CoupX(0), CoupX(1))

    End Sub
	
	
    ''' <summary>
    ''' Places the currently converted tree mesh at (Xm, Ym). Vertices are centred on the model's
    ''' footprint centre, turned by a random angle of 0 to 90 degrees and moved to the spot. The
    ''' whole result is then turned about the origin by the Gl_Pro_Airport_Dir angle.
    ''' </summary>
    Sub Api_Sp_Dim_Translate_Rot_Arbres(ByRef Hauteur As Double, ByRef Xm As Double, ByRef Ym As Double, ByRef IndexArbre As Integer)
        Dim ls As Integer
        Dim lt As Integer
        Dim NbPts As Integer
        Dim PtrRef As Integer
        Dim Deg As Double
        Dim angleRadian As Double
        Dim Xmin As Double
        Dim Ymin As Double
        Dim Zmin As Double
        Dim xMax As Double
        Dim yMax As Double
        Dim Zmax As Double
        Dim X As Double
        Dim Y As Double
        Dim Rx As Double
        Dim Ry As Double
        Dim Rz As Double
        Dim Rxbis As Double
        Dim Rybis As Double
        Dim Drad As Double

        angleRadian = Angle_degre_vers_radian(Gl_Pro_Airport_Dir)

        Xmin = Api_TbArbres(IndexArbre).Xmin
        Ymin = Api_TbArbres(IndexArbre).Ymin
        Zmin = Api_TbArbres(IndexArbre).zmin
        xMax = Api_TbArbres(IndexArbre).Xmax
        yMax = Api_TbArbres(IndexArbre).Ymax
        Zmax = Api_TbArbres(IndexArbre).zmax

        X = (Xmin + xMax) / 2
        Y = (Ymin + yMax) / 2

        Deg = Rnd() * 90
        If Deg = 0 Then Drad = 0 Else Drad = Angle_degre_vers_radian(Deg)

        ' Entry 0 is skipped. Entries tagged 8 get the full vertex transform, entries tagged 9
        ' fall through to the rotation-only loop below, and all others are left unchanged.
        For lt = 0 To Gl_JMax_TreeDX
            If lt = 0 Then
                'aucun traitement
            Else
                Select Case Gl_TreeDX(lt).PtrMotsReserves
                    Case 8    'vertices
                        NbPts = Gl_PtrMeshSurfDX(Gl_TreeDX(lt).PtrDeb).NbPtsMesh
                        PtrRef = Gl_PtrMeshSurfDX(Gl_TreeDX(lt).PtrDeb).ptrMesh
                        For ls = 1 To NbPts
                            Rx = (Gl_MeshDX(PtrRef).X - X)
                            Ry = (Gl_MeshDX(PtrRef).Y - Y)
                            Rz = Gl_MeshDX(PtrRef).Z
                            ' Exact match on the model's top: only the topmost vertices are set to
                            ' the target height, and lower vertices keep their original Z.
                            If Rz = Zmax Then
                                Rz = Hauteur
                            End If
                            Call Mth_Rotation(-Drad, Rx, Ry, Rxbis, Rybis)

                            Rxbis = Rxbis + Xm
                            Rybis = Rybis + Ym

                            ' Rotating after the translation turns the placement point as well, so
                            ' the spot coordinates lie in a frame turned by the airport direction.
                            Call Mth_Rotation(angleRadian, Rxbis, Rybis, Rx, Ry)

                            Gl_MeshDX(PtrRef).X = Rx
                            Gl_MeshDX(PtrRef).Y = Ry
                            Gl_MeshDX(PtrRef).Z = Rz
                            PtrRef = PtrRef + 1
                        Next ls
                        GoTo suivnext
                    Case 9    'vnormals ?
                    Case Else : GoTo suivnext
                End Select
                ' Entries tagged 9 get the combined turn angleRadian - Drad with no translation.
                ' Two rotations about the origin add their angles, so this matches the net turn
                ' given to the vertices.
                NbPts = Gl_PtrMeshSurfDX(Gl_TreeDX(lt).PtrDeb).NbPtsMesh
                PtrRef = Gl_PtrMeshSurfDX(Gl_TreeDX(lt).PtrDeb).ptrMesh
                For ls = 1 To NbPts

                    Call Mth_Rotation(angleRadian - Drad, Gl_MeshDX(PtrRef).X, Gl_MeshDX(PtrRef).Y, Rxbis, Rybis)
                    Gl_MeshDX(PtrRef).X = Rxbis
                    Gl_MeshDX(PtrRef).Y = Rybis
                    PtrRef = PtrRef + 1
                Next ls

            End If
suivnext:
        Next lt

    End Sub
	
	
    ''' <summary>
    ''' Returns the Comments text of record PtrDescr in the table that matches the object type. The
    ''' ground-texture case reads a single record and ignores PtrDescr, and an unknown type returns
    ''' an empty string.
    ''' </summary>
    Function Api_Sp_Retrieve_Comments_Sur_Gl(ByRef PtrDescr As Integer, ByRef wTypeObjet As Byte) As String

        Select Case wTypeObjet
            Case TypeObjet.E_Foret : Api_Sp_Retrieve_Comments_Sur_Gl = Gl_TbForet(PtrDescr).Comments
            Case TypeObjet.E_Ligne : Api_Sp_Retrieve_Comments_Sur_Gl = Gl_TbLigne(PtrDescr).Comments
            Case TypeObjet.E_Objet : Api_Sp_Retrieve_Comments_Sur_Gl = Sais_TbS_Objet(PtrDescr).Comments
            Case TypeObjet.E_Park : Api_Sp_Retrieve_Comments_Sur_Gl = Gl_TbPark(PtrDescr).Comments
            Case TypeObjet.E_Piste : Api_Sp_Retrieve_Comments_Sur_Gl = Gl_TbPiste(PtrDescr).Comments
            Case TypeObjet.E_Planeur : Api_Sp_Retrieve_Comments_Sur_Gl = Gl_TbPlaneur(PtrDescr).Comments
            Case TypeObjet.E_TextureSol : Api_Sp_Retrieve_Comments_Sur_Gl = Gl_TbTextureSol.Comments
            Case Else : Api_Sp_Retrieve_Comments_Sur_Gl = ""
        End Select

    End Function
End Module
