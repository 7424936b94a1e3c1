' Builds two text scene files from the program's global tables. Api_Sp_Gene_FichierS groups
' consecutive route polygons with the same Nr into frames and merges each frame's repeated points
' into a shared vertex list. It then writes every frame as an X-file Mesh with a material list and
' normals. Api_Sp_Gene_FichierO allocates the Api_ tables and loads each placed object through
' XConvDX. Each loaded object is centred, scaled, rotated and translated in the Gl_ DX tables
' before being stored, and forests are optionally added before the output is written and the
' tables are freed.
Option Strict Off
Option Explicit On
Partial Module Api_Sp

    ''' <summary>
    ''' Route entries with the same Nr must be contiguous in Apa_TbRt, because a frame is closed as
    ''' soon as Nr changes. A Nr that reappears later starts a separate frame. JJ and jj are the
    ''' same variable, since Visual Basic ignores case.
    ''' </summary>
    Sub Api_Sp_Gene_FichierS()
        Dim II, wNumFram, wJFram As Integer
        Dim DebApa, FinApa As Integer
        Dim Deb, Fin, PtrDescr, k, jj, NbPtsApa As Integer
        Dim TblText, TexturePoly As String
        Dim NbTriSurf, NbTriSurf_Grass, NbTriSurf_Pair As Integer
        Dim NbPtsTbFram As Integer
        Dim NbTriangle As Integer

        ' With no route entries the sub returns before writing anything, not even the file header.
        If Apa_JMaxTbRt = 0 Then Exit Sub

        JJ = 1
        Do
            My.Application.DoEvents()
            wNumFram = Apa_TbRt(jj).Nr
            Api_Sp_Redim_wTbFram()
            wTbFram_Jmax = wTbFram_Jmax + 1
            wTbFram(wTbFram_Jmax).Nr = wNumFram
            wTbFram(wTbFram_Jmax).DebApa = JJ

            PtrDescr = Apa_TbRt(JJ).PtrDescr
            ' PtrDescr indexes Gl_TbPiste for E_Piste entries and Gl_TbPlaneur for all others.
            ' Only the first polygon of a frame sets the frame's surface type.
            If Apa_TbRt(JJ).TypeObjet = TypeObjet.E_Piste Then
                wTbFram(wTbFram_Jmax).Type_Surface = Gl_TbPiste(PtrDescr).Type_Surface
            Else
                wTbFram(wTbFram_Jmax).Type_Surface = Gl_TbPlaneur(PtrDescr).Type_Surface
            End If

            wTbFram(wTbFram_Jmax).PtrTexture = 0

            wTbFram(wTbFram_Jmax).NbPts = 0
            wTbFram(wTbFram_Jmax).PtrPtsDeb = 0
            wTbFram(wTbFram_Jmax).PtrPtsFin = 0
            wTbFram(wTbFram_Jmax).NbPts = 0
            ' Consumes consecutive polygons that share wNumFram and appends their points to the
            ' current frame.
            Do
                Deb = Apa_TbRt(jj).PtrDeb
                Fin = Apa_TbRt(jj).PtrFin
                For k = Deb To Fin
                    ' Duplicate search compares raw coordinates against only this frame's points,
                    ' so a point shared by two frames is stored once in each. The search is
                    ' linear, making each frame quadratic in its point count.
                    If wTbFram(wTbFram_Jmax).NbPts <> 0 Then
                        For II = wTbFram(wTbFram_Jmax).PtrPtsDeb To wTbFram(wTbFram_Jmax).PtrPtsFin
                            If Apa_TbRtPt(k).X = wTbPtMesh(II).OldX And Apa_TbRtPt(k).Y = wTbPtMesh(II).OldY Then
                                ' From here on, Apa_TbRtPt(k).X holds a global wTbPtMesh index,
                                ' not a coordinate. The writing phase relies on this and subtracts
                                ' PtrPtsDeb to get a frame-local index, so the route points cannot
                                ' be processed twice.
                                Apa_TbRtPt(k).X = II
                                GoTo SuivPt
                            End If
                        Next
                    End If

                    Api_Sp_Redim_wTbPtMesh()
                    wTbPtMesh_Jmax = wTbPtMesh_Jmax + 1
                    ' For the frame's first point, PtrPtsFin is set one below the new slot so the
                    ' increment below makes both ends equal. For example, Jmax = 11 gives Deb 11,
                    ' Fin 10 then 11, and NbPts 1.
                    If wTbFram(wTbFram_Jmax).NbPts = 0 Then
                        wTbFram(wTbFram_Jmax).PtrPtsDeb = wTbPtMesh_Jmax
                        wTbFram(wTbFram_Jmax).PtrPtsFin = wTbPtMesh_Jmax - 1
                    End If
                    wTbFram(wTbFram_Jmax).NbPts = wTbFram(wTbFram_Jmax).NbPts + 1
                    wTbFram(wTbFram_Jmax).PtrPtsFin = wTbFram(wTbFram_Jmax).PtrPtsFin + 1

                    ' Raw coordinates are kept here for the duplicate comparisons, because
                    ' Apa_TbRtPt(k).X is overwritten with the mesh index just below.
                    wTbPtMesh(wTbPtMesh_Jmax).OldX = Apa_TbRtPt(k).X
                    wTbPtMesh(wTbPtMesh_Jmax).OldY = Apa_TbRtPt(k).Y
                    ' X is negated before conversion while Y is not, which flips the X axis of the
                    ' output relative to the route points.
                    Cdr_Normal_Vers_CX(-Apa_TbRtPt(k).X, wTbPtMesh(wTbPtMesh_Jmax).X)
                    Cdr_Normal_Vers_CX(Apa_TbRtPt(k).Y, wTbPtMesh(wTbPtMesh_Jmax).Y)

                    wTbPtMesh(wTbPtMesh_Jmax).TexX = "0"
                    wTbPtMesh(wTbPtMesh_Jmax).TexY = "0"
                    Apa_TbRtPt(k).X = wTbPtMesh_Jmax

SuivPt:
                Next k
                ' The last route entry closes the frame and leaves both loops. This keeps the code
                ' from reading Apa_TbRt(jj + 1) past the end of the table.
                If jj = Apa_JMaxTbRt Then
                    wTbFram(wTbFram_Jmax).FinApa = jj
                    GoTo FinFram
                End If
                jj = jj + 1
            Loop Until Apa_TbRt(jj).Nr <> wNumFram
            wTbFram(wTbFram_Jmax).FinApa = jj - 1
        Loop
FinFram:

        NbTriSurf_Grass = 0
        NbTriSurf_Pair = 0
        NbTriSurf = 0

        Frm.LCompile.Text = "Creation fichier"
        Frm.Fram_Compile.Refresh()

        ' Writes the file header and one material, Texture_00, which every mesh below refers to.
        ' The numeric strings are written verbatim.
        TblText = "xof 0302txt 0064"
        PrintLine(g_NbFicS, TblText)
        TblText = "Header { 1; 0; 1; }"
        PrintLine(g_NbFicS, TblText)
        TblText = "Material Texture_00 {"
        PrintLine(g_NbFicS, TblText)
        TblText = " 134858.0, 134858.0, 134858.0, 000017.0;;"
        PrintLine(g_NbFicS, TblText)
        TblText = " 000126.0;"
        PrintLine(g_NbFicS, TblText)
        TblText = " 114988.0, 114988.0, 114988.0;;"
        PrintLine(g_NbFicS, TblText)
        TblText = " 000008.0, 000008.0, 000008.0;;"
        PrintLine(g_NbFicS, TblText)
        TblText = "}"
        PrintLine(g_NbFicS, TblText)

        ' Frames are named from zero, so the first is Fram_00. Past 99 the "00" format simply
        ' yields more digits.
        For II = 1 To wTbFram_Jmax
            My.Application.DoEvents()
            TblText = "Frame Fram_" & Format(II - 1, "00") & " {"
            PrintLine(g_NbFicS, TblText)
            TblText = " Mesh "
            ' Each surface type has its own counter, so the second asphalt frame gets the name
            ' Asphalt2. Str puts a leading space before positive numbers, which Trim removes.
            Select Case wTbFram(II).Type_Surface
                Case 0 'Pairie
                    NbTriSurf_Pair = NbTriSurf_Pair + 1
                    TexturePoly = "Pairie" & Trim(Str(NbTriSurf_Pair))
                Case 1 'Asphalt
                    NbTriSurf = NbTriSurf + 1
                    TexturePoly = "Asphalt" & Trim(Str(NbTriSurf))
                Case Else
                    NbTriSurf_Grass = NbTriSurf_Grass + 1
                    TexturePoly = "Grass" & Trim(Str(NbTriSurf_Grass))
            End Select
            TblText = TblText & TexturePoly & " {"
            PrintLine(g_NbFicS, TblText)

            ' Writes the vertex count and then one line per vertex with a constant Z string. Lines
            ' are separated by ",", and ";" after the last one closes the list with ";;".
            TblText = "   " & PTrim_CStr(wTbFram(II).NbPts) & ";"
            PrintLine(g_NbFicS, TblText)

            For k = wTbFram(II).PtrPtsDeb To wTbFram(II).PtrPtsFin
                TblText = "   " & wTbPtMesh(k).X & "; " & wTbPtMesh(k).Y & "; 000008.0;"
                If k <> wTbFram(II).PtrPtsFin Then
                    TblText = TblText & ","
                Else
                    TblText = TblText & ";"
                End If
                PrintLine(g_NbFicS, TblText)
            Next
            TblText = ""
            PrintLine(g_NbFicS, TblText)

            ' The face count is the number of polygons in the frame. Each face line gives
            ' Apa_TbRt(JJ).NbPts and then frame-local indices, which assumes NbPts equals Fin -
            ' Deb + 1. For example, a triangle with mesh indices 11, 12 and 14 in a frame starting
            ' at 11 is written as "   3;0,1,3;,".
            NbPtsApa = wTbFram(II).FinApa - wTbFram(II).DebApa + 1
            TblText = "   " & PTrim_CStr(NbPtsApa) & ";"
            PrintLine(g_NbFicS, TblText)
            For JJ = wTbFram(II).DebApa To wTbFram(II).FinApa
                Deb = Apa_TbRt(JJ).PtrDeb
                Fin = Apa_TbRt(JJ).PtrFin
                TblText = "   " & PTrim_CStr(Apa_TbRt(JJ).NbPts) & ";"
                For k = Deb To Fin
                    TblText = TblText & PTrim_CStr(Apa_TbRtPt(k).X - wTbFram(II).PtrPtsDeb)
                    If k <> Fin Then
                        TblText = TblText & ","
                    Else
                        TblText = TblText & ";"
                    End If
                Next
                If JJ <> wTbFram(II).FinApa Then
                    TblText = TblText & ","
                Else
                    TblText = TblText & ";"
                End If
                PrintLine(g_NbFicS, TblText)
            Next
            TblText = ""
            PrintLine(g_NbFicS, TblText)
            TblText = "  MeshMaterialList {"
            PrintLine(g_NbFicS, TblText)
            ' Declares one material, and every face gets material index 0, which refers to
            ' Texture_00.
            TblText = "   1;"
            PrintLine(g_NbFicS, TblText)
            NbPtsApa = wTbFram(II).FinApa - wTbFram(II).DebApa + 1
            TblText = "   " & PTrim_CStr(NbPtsApa) & ";"
            PrintLine(g_NbFicS, TblText)
            For JJ = wTbFram(II).DebApa To wTbFram(II).FinApa
                TblText = "   0"
                If JJ <> wTbFram(II).FinApa Then
                    TblText = TblText & ","
                Else
                    TblText = TblText & ";"
                End If
                PrintLine(g_NbFicS, TblText)
            Next
            TblText = "   {Texture_00}"
            PrintLine(g_NbFicS, TblText)
            TblText = "  }"
            PrintLine(g_NbFicS, TblText)

            ' Writes one identical constant normal per vertex. The face list is then repeated
            ' exactly as in the Mesh block, so normal indices line up with vertex indices.
            TblText = "  MeshNormals {"
            PrintLine(g_NbFicS, TblText)
            TblText = "   " & PTrim_CStr(wTbFram(II).NbPts) & ";"
            PrintLine(g_NbFicS, TblText)
            For k = wTbFram(II).PtrPtsDeb To wTbFram(II).PtrPtsFin
                TblText = "   000008.0; 000008.0; 000017.0;"
                If k <> wTbFram(II).PtrPtsFin Then
                    TblText = TblText & ","
                Else
                    TblText = TblText & ";"
                End If
                PrintLine(g_NbFicS, TblText)
            Next
            TblText = ""
            PrintLine(g_NbFicS, TblText)
            NbPtsApa = wTbFram(II).FinApa - wTbFram(II).DebApa + 1
            TblText = "   " & PTrim_CStr(NbPtsApa) & ";"
            PrintLine(g_NbFicS, TblText)
            For JJ = wTbFram(II).DebApa To wTbFram(II).FinApa
                Deb = Apa_TbRt(JJ).PtrDeb
                Fin = Apa_TbRt(JJ).PtrFin
                TblText = "   " & PTrim_CStr(Apa_TbRt(JJ).NbPts) & ";"
                For k = Deb To Fin
                    TblText = TblText & PTrim_CStr(Apa_TbRtPt(k).X - wTbFram(II).PtrPtsDeb)
                    If k <> Fin Then
                        TblText = TblText & ","
                    Else
                        TblText = TblText & ";"
                    End If
                Next
                If JJ <> wTbFram(II).FinApa Then
                    TblText = TblText & ","
                Else
                    TblText = TblText & ";"
                End If
                PrintLine(g_NbFicS, TblText)
            Next

            TblText = "  }"
            PrintLine(g_NbFicS, TblText)

            TblText = " }"
            PrintLine(g_NbFicS, TblText)
            TblText = "}"
            PrintLine(g_NbFicS, TblText)


        Next
        ' The working tables are released once all frames have been written.
        wTbFram = Nothing
        wTbPtMesh = Nothing
        wTbTex = Nothing
    End Sub


    ''' <summary>
    ''' The order of steps matters: allocate the Api_ tables, transform and store each object,
    ''' handle forests, write the file, then free the tables. Each XConvDX call reloads the Gl_ DX
    ''' tables, so centring, transforming and storing must finish before the next object is loaded.
    ''' A failed load sets Gl_ErrApiGene to 1, logs the file path and skips to the next object.
    ''' </summary>
    Sub Api_Sp_Gene_FichierO()
        Dim FTrouve As Boolean
        Dim CodError, IDRt As Integer
        Dim Xc, Yc, ZcMin As Double
        Dim CodeMots As String


        ' Xc, Yc and ZcMin are passed ByRef and are overwritten for every object by
        ' Api_Sp_Calc_Center_Objet.
        Xc = 0
        Yc = 0
        ZcMin = 0

        Api_Sp_Alloc_TablesO()

        ' If the objects option is off, or no objects are placed, processing goes straight to the
        ' forest step.
        If Gl_Api.Chk_Gen_Objets = False Then GoTo SuiviTrt

        Frm.LCompile.Text = "Trt Objets"
        Frm.Fram_Compile.Refresh()

        If Sais_Jmax_TbS_Objet = 0 Then GoTo SuiviTrt ' AJOUT 27/05/2010
        For IDRt = 1 To Sais_Jmax_TbS_Objet
            My.Application.DoEvents()
            XConvDX(Sais_TbS_Objet(IDRt).DirFicObjet, False, "", CodError)
            If CodError <> 0 Then
                Gl_ErrApiGene = 1
                PrintLine(Gl_NbFicLog, Sys_Lang("Err0006") & " " & Sais_TbS_Objet(IDRt).DirFicObjet)
                GoTo SuivObj
            End If
            Api_Sp_Calc_Center_Objet(Xc, Yc, ZcMin)
            Api_Sp_Dim_Rotation_Translate_Objet(Sais_TbS_Objet(IDRt).PosXBmp, Sais_TbS_Objet(IDRt).PosYBmp, Sais_TbS_Objet(IDRt).Rotation, Sais_TbS_Objet(IDRt).CoeffDim, Sais_TbS_Objet(IDRt).Altitude, Xc, Yc, ZcMin)
            Api_Sp_Stocke_Objet(Sais_TbS_Objet(IDRt).DirFicObjet)
SuivObj:
        Next
SuiviTrt:


        If Gl_Api.Chk_Gen_Foret = False Then GoTo SuiviTrt2

        Frm.LCompile.Text = "Trt Forets"
        Frm.Fram_Compile.Refresh()
        If Sais_JMaxRt = 0 Then GoTo SuiviTrt2
        CodeMots = "Forets"
        ' A True FTrouve from Api_Decoupe_Poly is treated as an error. The error flag is set and
        ' trees are not created, but the file is still written below.
        Api_Decoupe_Poly(CodeMots, FTrouve)
        If FTrouve = True Then
            Gl_ErrApiGene = 1
            GoTo SuiviTrt2
        End If
        Api_Sp_Create_TbArbres()
SuiviTrt2:

        Frm.LCompile.Text = "Creation fichier"
        Frm.Fram_Compile.Refresh()

        ' Runs even when Gl_ErrApiGene was set earlier, so the file is always written with
        ' whatever was stored.
        Api_Sp_Ecrit_FichierO()

        Api_Sp_Dealloc_Tables0()
        Deallocate_TablesDX()
    End Sub
    Sub Api_Sp_Dealloc_Tables0()
        Api_wTbMaterial = Nothing
        Api_TbObjetsDX = Nothing
        Api_TreeDX = Nothing
        Api_TbMaterialDX = Nothing
        Api_PtrMeshSurfDX = Nothing
        Api_MeshDX = Nothing
        Api_SurfDX = Nothing
        Api_TexCoordDX = Nothing
        Api_ShortDX = Nothing
        Api_DBlesDX = Nothing
    End Sub
    ''' <summary>
    ''' A Jmax of -1 marks a table as empty, so the first entry added goes to index 0. The Jalloc
    ''' values are the starting capacities of each table.
    ''' </summary>
    Sub Api_Sp_Alloc_TablesO()

        Api_Jmax_wTbMaterial = -1
        Api_Jalloc_wTbMaterial = 10
        ReDim Api_wTbMaterial(Api_Jalloc_wTbMaterial)

        Api_Jmax_TbObjetsDX = -1
        Api_Jalloc_TbObjetsDX = 300
        ReDim Api_TbObjetsDX(Api_Jalloc_TbObjetsDX)

        Api_JMax_TreeDX = -1
        Api_JAlloc_TreeDX = 3000
        ReDim Api_TreeDX(Api_JAlloc_TreeDX)

        Api_TbMaterialDX_Jmax = -1
        Api_TbMaterialDX_Jalloc = 50
        ReDim Api_TbMaterialDX(Api_TbMaterialDX_Jalloc)

        Api_JMax_PtrMeshSurfDX = -1
        Api_JAlloc_PtrMeshSurfDX = 18000
        ReDim Api_PtrMeshSurfDX(Api_JAlloc_PtrMeshSurfDX)
        Api_JMax_MeshDX = -1
        Api_JAlloc_MeshDX = 50000
        ReDim Api_MeshDX(Api_JAlloc_MeshDX)
        Api_JMax_SurfDX = -1
        Api_JAlloc_SurfDX = 18000
        ReDim Api_SurfDX(Api_JAlloc_SurfDX)
        Api_JMax_TexCoordDX = -1
        Api_JAlloc_TexCoordDX = 35000
        ReDim Api_TexCoordDX(Api_JAlloc_TexCoordDX)
        Api_JMax_ShortDX = -1
        Api_JAlloc_ShortDX = 70000
        ReDim Api_ShortDX(Api_JAlloc_ShortDX)
        Api_JMax_DblesDX = -1
        Api_JAlloc_DBlesDX = 100
        ReDim Api_DBlesDX(Api_JAlloc_DBlesDX)

    End Sub

    ''' <summary>
    ''' Walks tree nodes from index 1. For each Mesh node (PtrMotsReserves 8) it reads NbPtsMesh
    ''' consecutive vertices starting at ptrMesh. Xc and Yc are the middle of the bounding box,
    ''' while ZcMin is the lowest Z rather than a centre, so scaling keeps the object's base in
    ''' place. For example, X from -2 to 6 gives Xc = 2.
    ''' </summary>
    Sub Api_Sp_Calc_Center_Objet(ByRef Xc As Double, ByRef Yc As Double, ByRef ZcMin As Double)
        Dim II, JJ, NbPts, PtrDeb As Integer
        Dim X, Y, Z, Xmax, Ymax, Zmax, Xmin, Ymin, Zmin As Double

        Xmax = -9999999999999.0#
        Ymax = -9999999999999.0#
        Zmax = -9999999999999.0#
        Xmin = 9999999999999.0#
        Ymin = 9999999999999.0#
        Zmin = 9999999999999.0#
        For II = 0 To Gl_JMax_TreeDX
            ' Node 0 is never examined in any of the three scans in this module.
            If II = 0 Then GoTo SuivTree
            Select Case Gl_TreeDX(II).PtrMotsReserves
                Case 8 'Mesh
                    NbPts = Gl_PtrMeshSurfDX(Gl_TreeDX(II).PtrDeb).NbPtsMesh
                    PtrDeb = Gl_PtrMeshSurfDX(Gl_TreeDX(II).PtrDeb).ptrMesh
                    For JJ = 1 To NbPts
                        X = Gl_MeshDX(PtrDeb).X
                        Y = Gl_MeshDX(PtrDeb).Y
                        Z = Gl_MeshDX(PtrDeb).Z
                        If X < Xmin Then Xmin = X
                        If X > Xmax Then Xmax = X
                        If Y < Ymin Then Ymin = Y
                        If Y > Ymax Then Ymax = Y
                        If Z < Zmin Then Zmin = Z
                        If Z > Zmax Then Zmax = Z
                        PtrDeb = PtrDeb + 1
                    Next
            End Select
SuivTree:
        Next
        ' With no Mesh nodes the starting values remain. Xc and Yc then come out as 0, and ZcMin
        ' as the large positive starting value.
        Xc = (Xmax + Xmin) / 2
        Yc = (Ymax + Ymin) / 2
        ZcMin = Zmin

    End Sub


    ''' <summary>
    ''' For Mesh nodes, each vertex is shifted to the object centre and scaled. Z is scaled around
    ''' ZcMin and then raised by Altitude. X and Y are rotated by -Gisement, offset by the object's
    ''' position, and rotated again by the airport direction. VertexNormals nodes (9) only get the
    ''' two rotations, with no scaling or offset.
    ''' </summary>
    Sub Api_Sp_Dim_Rotation_Translate_Objet(ByRef PosXbmp As Double, ByRef PosYbmp As Double, ByRef Rotation As Double, ByRef Coeffdim As Double, ByRef Altitude As Double, ByRef Xc As Double, ByRef Yc As Double, ByRef ZcMin As Double)
        Dim II, JJ, NbPts, PtrDeb As Integer
        Dim YY_sr, X2, Y2, X3, Y3 As Double
        Dim X, Y, Z, X_Gis, Y_Gis As Double
        Dim DecZ, Gisement, RotationR, CoeffDimR As Double

        DecZ = Altitude

        ' The airport direction is applied after the offset, so it rotates the placed position as
        ' well as the object itself.
        YY_sr = Angle_degre_vers_radian(Gl_Pro_Airport_Dir)

        ' Converts the bitmap position into metres from the track centre using the
        ' metres-per-pixel factors, with the Y sign reversed.
        X_Gis = (PosXbmp - Gl_Pro_XCenterTrack) * Gl_Pro_LonMparPixel
        Y_Gis = -(PosYbmp - Gl_Pro_YCenterTrack) * Gl_Pro_LatMparPixel

        RotationR = Rotation
        If RotationR = 0 Then
            Gisement = 0
        Else
            Gisement = Angle_degre_vers_radian(RotationR)
        End If

        CoeffDimR = Coeffdim

        For II = 0 To Gl_JMax_TreeDX
            If II = 0 Then GoTo SuivTree
            Select Case Gl_TreeDX(II).PtrMotsReserves
                Case 8 'Mesh
                    NbPts = Gl_PtrMeshSurfDX(Gl_TreeDX(II).PtrDeb).NbPtsMesh
                    PtrDeb = Gl_PtrMeshSurfDX(Gl_TreeDX(II).PtrDeb).ptrMesh
                    For JJ = 1 To NbPts
                        X = (Gl_MeshDX(PtrDeb).X - Xc) * CoeffDimR
                        Y = (Gl_MeshDX(PtrDeb).Y - Yc) * CoeffDimR
                        ' Worked example: Z = 3, ZcMin = 1, CoeffDim = 2 and Altitude = 10 give (3
                        ' - 1) * 2 + 1 + 10 = 15. A vertex with X = 5 and Xc = 3 becomes X = 4
                        ' before rotation.
                        Z = (Gl_MeshDX(PtrDeb).Z - ZcMin) * CoeffDimR + ZcMin + DecZ
                        Mth_Rotation(-Gisement, X, Y, X2, Y2)

                        Mth_Rotation(YY_sr, X2 + X_Gis, Y2 + Y_Gis, X3, Y3)
                        Gl_MeshDX(PtrDeb).X = X3
                        Gl_MeshDX(PtrDeb).Y = Y3
                        Gl_MeshDX(PtrDeb).Z = Z
                        PtrDeb = PtrDeb + 1
                    Next
                Case 9 'VertexNormals
                    NbPts = Gl_PtrMeshSurfDX(Gl_TreeDX(II).PtrDeb).NbPtsMesh
                    PtrDeb = Gl_PtrMeshSurfDX(Gl_TreeDX(II).PtrDeb).ptrMesh
                    For JJ = 1 To NbPts
                        'Rotation
                        Mth_Rotation(-Gisement, Gl_MeshDX(PtrDeb).X, Gl_MeshDX(PtrDeb).Y, X2, Y2)

                        Mth_Rotation(YY_sr, X2, Y2, X3, Y3)

                        Gl_MeshDX(PtrDeb).X = X3
                        Gl_MeshDX(PtrDeb).Y = Y3

                        PtrDeb = PtrDeb + 1
                    Next
            End Select
SuivTree:
        Next


    End Sub


    ''' <summary>
    ''' Uses the same Mesh-node scan as Api_Sp_Calc_Center_Objet but returns the full bounding box.
    ''' With no Mesh nodes, the returned minimums stay at the large positive starting value and the
    ''' maximums at the large negative one.
    ''' </summary>
    Sub Api_Sp_Calc_XYZ_minmax(ByRef Xmin As Double, ByRef Ymin As Double, ByRef Zmin As Double, ByRef Xmax As Double, ByRef Ymax As Double, ByRef Zmax As Double)
        Dim II, JJ, NbPts, PtrDeb As Integer
        Dim X, Y, Z As Double

        Xmax = -9999999999999.0#
        Ymax = -9999999999999.0#
        Zmax = -9999999999999.0#
        Xmin = 9999999999999.0#
        Ymin = 9999999999999.0#
        Zmin = 9999999999999.0#
        For II = 0 To Gl_JMax_TreeDX
            If II = 0 Then GoTo SuivTree
            Select Case Gl_TreeDX(II).PtrMotsReserves
                Case 8 'Mesh
                    NbPts = Gl_PtrMeshSurfDX(Gl_TreeDX(II).PtrDeb).NbPtsMesh
                    PtrDeb = Gl_PtrMeshSurfDX(Gl_TreeDX(II).PtrDeb).ptrMesh
                    For JJ = 1 To NbPts
                        X = Gl_MeshDX(PtrDeb).X
                        Y = Gl_MeshDX(PtrDeb).Y
                        Z = Gl_MeshDX(PtrDeb).Z
                        If X < Xmin Then Xmin = X
                        If X > Xmax Then Xmax = X
                        If Y < Ymin Then Ymin = Y
                        If Y > Ymax Then Ymax = Y
                        If Z < Zmin Then Zmin = Z
                        If Z > Zmax Then Zmax = Z
                        PtrDeb = PtrDeb + 1
                    Next
            End Select
SuivTree:
        Next

    End Sub


End Module
