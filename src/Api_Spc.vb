' Builds runway geometry and writes a DirectX text-format mesh file for a scene. Runway points
' stored in bitmap pixels are turned into metres around the track centre and rotated by the
' airport direction, and texture coordinates come from the runway texture's pixel width. A helper
' executable is run for image work, and its log file is read back for status and image size. The
' file writer walks shared global tables of frames, mesh points, textures and polygon routes. The
' writer expects those tables to be filled, using the growth helpers at the end, and the output
' file number to be open; it closes the file and releases the tables.
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Partial Module Api_Sp

    ''' <summary>
    ''' Fills TbPts from index 1 with the points of route jrt, each converted to metres and then
    ''' rotated. It then gives TbPts(1) to TbPts(4) texture coordinates from the runway's outer
    ''' extents. TbPts must therefore hold at least four entries, and at least as many as the route
    ''' has points. If the texture cannot be opened, blErr is set, the points are already filled,
    ''' and no texture coordinates are written.
    ''' </summary>
    Public Sub Api_Sp_Calc_Pts_Piste(ByRef jrt As Integer, ByVal TbPts() As VARIABLE.st_PtApa, ByRef blErr As Boolean)
        Dim jPt As Long
        Dim ptrDebRt As Long
        Dim ptrFinRt As Long
        Dim tbX(4) As PointF
        Dim tbTex(4) As PointF
        Dim NwX As Integer
        Dim Ci As Long

        Dim S As VARIABLE.st_S_Piste
        Dim w As System.Drawing.Bitmap
        Dim wLargeur As Integer
        Dim DirVent_en_Radian As Double
        Dim RotLg As Double

        Dim Xipt1 As Double
        Dim Yipt1 As Double
        Dim Xipt2 As Double
        Dim Yipt2 As Double
        Dim xTex1 As Double
        Dim xTex2 As Double
        Dim yTex1 As Double
        Dim yTex2 As Double


        My.Application.DoEvents()
        blErr = False

        ' The route's PtrDescr selects its runway description, which supplies the texture path and
        ' extents used below.
        S = VARIABLE.Gl_TbPiste(VARIABLE.Sais_TbRt(jrt).PtrDescr)     'Nom de la piste


        DirVent_en_Radian = SYST.Angle_degre_vers_radian(VARIABLE.Gl_Pro_Airport_Dir)
        RotLg = -S.Dir
        RotLg = SYST.Angle_degre_vers_radian(RotLg)

        ptrDebRt = VARIABLE.Sais_TbRt(jrt).PtrDeb
        ptrFinRt = VARIABLE.Sais_TbRt(jrt).PtrFin

        ' Ci is incremented before each use, so the first point lands in TbPts(1), in line with
        ' the 1-based texture slots below.
        Ci = 0
        For jPt = ptrDebRt To ptrFinRt
            Ci = Ci + 1
            ' Converts pixel to metres relative to the track centre first; the rotation below then
            ' turns the point about that centre.
            Api_Sp_ConvXYbmpRef(VARIABLE.Sais_TbRtPt(jPt).X, VARIABLE.Sais_TbRtPt(jPt).Y, Xipt1, Yipt1)
            SYST.Mth_Rotation(DirVent_en_Radian, Xipt1, Yipt1, TbPts(Ci).X, TbPts(Ci).Y)
        Next jPt

        '-----Calcul des coordonnees texture
        Try
            ' The bitmap is opened only to learn its width. On failure, message Err0005 and the
            ' path go to the log file, and the sub returns.
            w = New System.Drawing.Bitmap(S.Texture.Replace("\", "/"))
        Catch ex As Exception
            PrintLine(VARIABLE.Gl_NbFicLog, SYST.Sys_Lang("Err0005") & " " & S.Texture)
            blErr = True
            Return
        End Try

        ' Only the width is kept, and both texture axes below are divided by it.
        wLargeur = w.Width
        w = Nothing

        ' Example with a 1024-pixel width: the minimum corner at pixel (0,0) gives (0,1), and the
        ' maximum corner at (1023,1023) gives (1,0).
        Api_Sp_Calc_Coord_Texture(wLargeur, S.XminExtern, S.YminExtern, xTex1, yTex1)
        Api_Sp_Calc_Coord_Texture(wLargeur, S.XmaxExtern, S.YMaxExtern, xTex2, yTex2)

        ' Points 1 to 4 take the corners in the order (min,min), (min,maxY), (max,max),
        ' (maxX,min), so the route's first four points must go round the rectangle in that order.
        TbPts(1).TexX = xTex1 : TbPts(1).TexY = yTex1
        TbPts(2).TexX = xTex1 : TbPts(2).TexY = yTex2
        TbPts(3).TexX = xTex2 : TbPts(3).TexY = yTex2
        TbPts(4).TexX = xTex2 : TbPts(4).TexY = yTex1
    End Sub


    ''' <summary>
    ''' Rotates points 1 to JmaxPts of YTbPts in place by the airport direction.
    ''' </summary>
    Public Sub Api_Sp_Rot_YtbPts_Planeur(ByRef jRT As Integer, ByRef JmaxPts As Integer, ByRef YTbPts() As VARIABLE.st_PtApa)
        Dim j As Integer
        Dim XTmp As Double
        Dim YTmp As Double
        Dim DirVent_en_Radian As Double

        DirVent_en_Radian = SYST.Angle_degre_vers_radian(VARIABLE.Gl_Pro_Airport_Dir)

        For j = 1 To JmaxPts
            ' The rotation writes to temporaries first, because storing the new X before the new Y
            ' is computed would feed a changed X into the Y result.
            SYST.Mth_Rotation(DirVent_en_Radian, YTbPts(j).X, YTbPts(j).Y, XTmp, YTmp)
            YTbPts(j).X = XTmp : YTbPts(j).Y = YTmp
        Next j
    End Sub

    ''' <summary>
    ''' Maps a bitmap pixel to metres from the track centre, with Y negated because bitmap rows grow
    ''' downward. Example with centre (500,500) and 2 m per pixel: pixel (510,490) gives (20,20).
    ''' </summary>
    Public Sub Api_Sp_ConvXYbmpRef(ByRef Xin As Double, ByRef Yin As Double, ByRef Xout As Double, ByRef Yout As Double)
        Xout = (Xin - VARIABLE.Gl_Pro_XCenterTrack) * VARIABLE.Gl_Pro_LonMparPixel
        Yout = (VARIABLE.Gl_Pro_YCenterTrack - Yin) * VARIABLE.Gl_Pro_LatMparPixel
    End Sub

    ''' <summary>
    ''' Scales a pixel position by width minus 1, so pixel 0 maps to 0 and the last pixel maps to 1,
    ''' and flips Y. With a width of 1 the divisor is zero, and Double division then gives Infinity
    ''' or NaN rather than an error.
    ''' </summary>
    Public Sub Api_Sp_Calc_Coord_Texture(ByRef wLargeur As Integer, ByRef xTex As Double, ByRef yTex As Double, ByRef XCoeff As Double, ByRef YCoeff As Double)

        XCoeff = (xTex) / (wLargeur - 1)
        YCoeff = (1 - (yTex) / (wLargeur - 1))
    End Sub

    ''' <summary>
    ''' Runs the external helper hidden and reads its log file. The argument string is the log path,
    ''' the function number, the inputs and the output, separated by semicolons. The log's first
    ''' line is a status, and a non-numeric value or 1 sets blErr. Function 1 also reads width,
    ''' height and depth from the second line. Any other NumFonction does nothing, and blErr stays
    ''' False.
    ''' </summary>
    Public Sub Api_Sp_Fonction_Mwgfx(ByRef NumFonction As Byte, ByRef FicIn As String, ByRef FicIn2 As String, ByRef FicOut As String, ByRef blErr As Boolean, ByRef wLargeur As Integer, ByRef whauteur As Integer, ByRef wProfondeur As Integer)

        Dim ExeAssemb As String
        Dim NumFicLog As Integer
        Dim Lg As String
        Dim TbInfo() As String
        blErr = False

        Select Case NumFonction
            Case 1
                'I_MW_Net.exe TestI_MW_Net_csharp.txt;1;c:\TestnetOutputPnet.txt
                ExeAssemb = """" & SYST.Sys_AddSlashDir(VARIABLE.Base_Path) & "I_MW_Net.exe" & """ " & VARIABLE.gl_DirFicLogMwgfx & "; 1;" & FicIn & ";" & FicOut

                ' With Wait set to True, Shell blocks until the helper exits, so the log is
                ' complete before it is opened.
                Shell(ExeAssemb, AppWinStyle.Hide, True)

                NumFicLog = FreeFile()
                FileOpen(NumFicLog, VARIABLE.gl_DirFicLogMwgfx, OpenMode.Input)

                ' First log line is the status code checked below; the file is closed on every
                ' early return in this block.
                Lg = LineInput(NumFicLog)

                '-------Erreur EN memoire ?
                If IsNumeric(Lg) = False Then
                    blErr = True
                    FileClose(NumFicLog)
                    Return
                End If
                If Val(Lg) = 1 Then
                    blErr = True
                    FileClose(NumFicLog)
                    Return
                End If
                Lg = LineInput(NumFicLog)
                FileClose(NumFicLog)
                ' Example: a second line of "1024;512;24" gives 1024, 512 and 24. Fewer than three
                ' fields, or any non-numeric field, sets blErr and leaves the outputs unchanged.
                TbInfo = Split(Lg, ";")
                '-------Erreur EN memoire ?
                If UBound(TbInfo) < 2 Then
                    blErr = True
                    Return
                End If
                If IsNumeric(TbInfo(0)) = False Then
                    blErr = True
                    Return
                End If
                If IsNumeric(TbInfo(1)) = False Then
                    blErr = True
                    Return
                End If
                If IsNumeric(TbInfo(2)) = False Then
                    blErr = True
                    Return
                End If
                wLargeur = Val(TbInfo(0))
                whauteur = Val(TbInfo(1))
                wProfondeur = Val(TbInfo(2))

            Case 2
                ' Function 2 adds a second input file, and only the status line is checked.
                ExeAssemb = """" & SYST.Sys_AddSlashDir(VARIABLE.Base_Path) & "I_MW_Net.exe" & """ " & VARIABLE.gl_DirFicLogMwgfx & "; 2;" & FicIn & ";" & FicIn2 & ";" & FicOut

                Shell(ExeAssemb, AppWinStyle.Hide, True)

                NumFicLog = FreeFile()
                FileOpen(NumFicLog, VARIABLE.gl_DirFicLogMwgfx, OpenMode.Input)

                Lg = LineInput(NumFicLog)

                '-------Erreur EN memoire ?
                If IsNumeric(Lg) = False Then
                    blErr = True
                    FileClose(NumFicLog)
                    Return
                End If
                If Val(Lg) = 1 Then
                    blErr = True
                    FileClose(NumFicLog)
                    Return
                End If

                FileClose(NumFicLog)

        End Select
    End Sub

    ''' <summary>
    ''' Shifts a point already in metres by the offset of a bitmap reference centre from the track
    ''' centre, using the same pixel-to-metre rule as Api_Sp_ConvXYbmpRef. Example with track centre
    ''' (500,500), reference centre (600,400) and 2 m per pixel: the offset is (200,200), so input
    ''' (10,5) becomes (210,205).
    ''' </summary>
    Public Sub Api_Sp_Calc_Coord(ByRef XBmpRefCenter As Double, ByRef YBmpRefCenter As Double, ByRef inX As Double, ByRef inY As Double, ByRef OutX As Double, ByRef OutY As Double)
        Dim Xdecalage_Depuis_LaDalleCenter As Double
        Dim Ydecalage_Depuis_LaDalleCenter As Double

        Xdecalage_Depuis_LaDalleCenter = (XBmpRefCenter - VARIABLE.Gl_Pro_XCenterTrack) * VARIABLE.Gl_Pro_LonMparPixel
        Ydecalage_Depuis_LaDalleCenter = -(YBmpRefCenter - VARIABLE.Gl_Pro_YCenterTrack) * VARIABLE.Gl_Pro_LatMparPixel

        OutX = inX + Xdecalage_Depuis_LaDalleCenter
        OutY = inY + Ydecalage_Depuis_LaDalleCenter
    End Sub

    ''' <summary>
    ''' Writes the header, then one Material per texture, then one Frame holding one Mesh per frame
    ''' entry. Each mesh has vertices, faces, a material list, normals and texture coordinates. File
    ''' number g_NbFicG must already be open for output.
    ''' </summary>
    Public Sub Api_Sp_Gene_FichierG()

        Dim Lg As String
        Dim j, jMat, jFram, jPt As Integer
        Dim jmPts As Integer
        Dim jRt As Integer
        Dim ptrDebRt As Integer
        Dim ptrFinRt As Integer
        Dim jmaxPts As Integer

        ' Refresh repaints the progress label before the long write loop runs.
        frm.LCompile.Text = "Creation fichier G.cx"
        frm.Fram_Compile.Refresh()

        '**------------Fichier G
        Lg = "xof 0302txt 0064"
        ' DirectX .x header: format version 3.2, text encoding, 64-bit floats.
        PrintLine(VARIABLE.g_NbFicG, Lg)

        Lg = "Header { 1; 0; 1; }"
        PrintLine(VARIABLE.g_NbFicG, Lg)

        '-----Materiaux---------------


        'Material Texture_00 {
        ' 134858.0, 134858.0, 134858.0, 000017.0
        ' 000126 .0
        ' 114988.0, 114988.0, 114988.0;
        ' 000008.0, 000008.0, 000008.0;
        ' TextureFilename { 
        '  "Landscapes/Eu_Ii_Palma_deMallorca/World/Textures/sols.bmp"; }
        '}

        For jMat = 1 To VARIABLE.wTbTex_Jmax
            ' Materials are named from zero (Texture_00, Texture_01, ...), and each mesh refers to
            ' them below by PtrTexture minus 1. Every material gets the same fixed colour values.
            Lg = "Material Texture_" & VB.Format(jMat - 1, "00") & " {"
            PrintLine(VARIABLE.g_NbFicG, Lg)
            Lg = " 134858.0, 134858.0, 134858.0, 000017.0;;"
            PrintLine(VARIABLE.g_NbFicG, Lg)
            Lg = " 000126.0;"
            PrintLine(VARIABLE.g_NbFicG, Lg)
            Lg = " 114988.0, 114988.0, 114988.0;;"
            PrintLine(VARIABLE.g_NbFicG, Lg)
            Lg = " 000008.0, 000008.0, 000008.0;;"
            PrintLine(VARIABLE.g_NbFicG, Lg)
            Lg = " TextureFilename {"
            PrintLine(VARIABLE.g_NbFicG, Lg)
            Lg = "  ""Landscapes/" & VARIABLE.Gl_YourScene & "/World/Textures/" & VARIABLE.wTbTex(jMat).Texture & """; }"
            PrintLine(VARIABLE.g_NbFicG, Lg)
            Lg = "}"
            PrintLine(VARIABLE.g_NbFicG, Lg)
        Next jMat


        '-----Mesh---------------
        'Mesh Mesh_00 {
        ' 27; 
        ' 503595.000000; 258942.000000; 000038.0; ,    <---PtMesh
        ' 503655.000000; 264922.000000; 000038.0; ,
        ' 500438.500000; 264554.000000; 000038.0; ,
        ' 500282.125000; 264943.000000; 000038.0; ,
        ' 499536.968750; 261772.875000; 000038.0; ,
        ' 499220.156250; 261636.906250; 000038.0; ,
        ' 498972.437500; 261444.000000; 000038.0; ,
        ' 498788.000000; 261196.078125; 000038.0; ,
        ' 498669.218750; 260903.937500; 000038.0; ,
        ' 497241.968750; 259597.359375; 000038.0; ,
        ' 498087.406250; 256955.000000; 000038.0; ,
        ' 497383.843750; 256134.562500; 000038.0; ,
        ' 496934.468750; 257438.859375; 000038.0; ,
        ' 495785.625000; 258971.890625; 000038.0; ,
        ' 495137.968750; 256692.406250; 000038.0; ,
        ' 497297.093750; 253450.593750; 000038.0; ,
        ' 498095.812500; 253718.812500; 000038.0; ,
        ' 499330.343750; 255210.109375; 000038.0; ,
        ' 502138.031250; 258849.625000; 000038.0; ,
        ' 501277.281250; 259361.593750; 000038.0; ,
        ' 500798.906250; 260034.406250; 000038.0; ,
        ' 500558.328125; 260774.375000; 000038.0; ,
        ' 500616.062500; 261526.578125; 000038.0; ,
        ' 500981.843750; 262242.562500; 000038.0; ,
        ' 501651.812500; 262872.750000; 000038.0; ,
        ' 502120.000000; 263155.125000; 000038.0; ,
        ' 502600.250000; 263306.718750; 000038.0;;

        ' 3;                                            <----Nombre Rt a afficher
        '  14; 18, 22, 49, 52, 87, 90, 91, 92, 103, 108, 115, 122, 123, 125;, <---- Nb pts  Rt + pt Rt
        '  14; 35, 30, 44, 43, 26, 21, 19, 20, 16, 15, 13, 10, 4, 6;,
        '  14; 10, 8, 11, 12, 13, 16, 18, 19, 19, 20, 20, 20, 19, 18;;
        '  MeshMaterialList {                              <--- Texture
        '   1;
        '   3;
        '   0, 
        '   0, 
        '   0;
        '   {Texture_00}
        '  }
        '  MeshNormals {                                  <--- Normales
        '   1;
        '   000008.0; 000008.0; 000017.0;;
        '   3;
        '   14; 000000, 000000, 000000, 000000, 000000, 000000, 000000, 000000, 000000, 000000, 000000, 000000, 000000, 000000;,
        '   14; 000008, 000008, 000008, 000008, 000008, 000008, 000008, 000008, 000008, 000008, 000008, 000008, 000008, 000008;,
        '   14; 000008, 000008, 000008, 000008, 000008, 000008, 000008, 000008, 000008, 000008, 000008, 000008, 000008, 000008;;
        '  }
        '  MeshTextureCoords {
        '   27;
        '  .200062; .024012;,
        '  .221116; .951532;,
        '   .90477; .952817;,
        '  .957231; .954175;,
        '  1.252209; .822968;,
        '  1.363407; .799151;,
        '  1.450272; .781781;,
        '  1.514919; .766167;,
        '  1.556536; .752217;,
        '  2.05768; .691956;,
        '  1.761591; .503324;,
        '  2.00836; .441018;,
        '  2.165885; .809531;,
        '  2.570121; .898641;,
        '  2.342314; .322794;,
        '  1.585355; .175366;,
        '  1.304227; .070472;,
        '  .829232; .076922;,
        ' 2.961747; .066472;,
        ' 2.659368; .083872;,
        ' 2.490976; .100017;,
        ' 2.406513; .117453;,
        ' 2.426739; .135818;,
        ' 2.555062; .154695;,
        ' 2.790796; .173766;,
        ' 2.955153; .180298;,
        ' 3.123703; .183375;;
        '  }
        ' }
        '}

        For jFram = 1 To VARIABLE.wTbFram_Jmax
            ' DoEvents keeps the window responsive while large frames are written.
            My.Application.DoEvents()
            Lg = "Frame Fram_" & VB.Format(jFram - 1, "00") & " {"
            PrintLine(VARIABLE.g_NbFicG, Lg)

            Lg = " Mesh Mesh_" & VB.Format(jFram - 1, "00") & " {"
            PrintLine(VARIABLE.g_NbFicG, Lg)

            '---Pts Mesh
            Lg = "   " & SYST.PTrim_CStr(VARIABLE.wTbFram(jFram).NbPts) & ";"
            ' Vertex count for this mesh; the loop below must emit exactly that many points,
            ' PtrPtsDeb to PtrPtsFin.
            PrintLine(VARIABLE.g_NbFicG, Lg)

            For j = VARIABLE.wTbFram(jFram).PtrPtsDeb To VARIABLE.wTbFram(jFram).PtrPtsFin
                ' The Z value is set by surface type alone: types 1 and 2 give 38, type 3 gives
                ' 48, and any other type gives 8.
                Lg = "   " & VARIABLE.wTbPtMesh(j).X & "; " & VARIABLE.wTbPtMesh(j).Y & "; "
                Select Case VARIABLE.wTbFram(jFram).Type_Surface
                    Case 1 : Lg = Lg & "000038.0;"
                    Case 2 : Lg = Lg & "000038.0;"
                    Case 3 : Lg = Lg & "000048.0;"
                    Case Else : Lg = Lg & "000008.0;"
                End Select
                ' The last entry ends with ";;" (value terminator plus list terminator) and the
                ' others with ";,", as the list syntax of the format requires.
                If j = VARIABLE.wTbFram(jFram).PtrPtsFin Then
                    Lg = Lg & ";"
                Else
                    Lg = Lg & ","
                End If
                PrintLine(VARIABLE.g_NbFicG, Lg)
            Next j

            '--- "; 3;"                                            <----Nombre Rt a afficher
            '  14; 18, 22, 49, 52, 87, 90, 91, 92, 103, 108, 115, 122, 123, 125;, <---- Nb pts  Rt + pt Rt
            '  14; 35, 30, 44, 43, 26, 21, 19, 20, 16, 15, 13, 10, 4, 6;,
            '  14; 10, 8, 11, 12, 13, 16, 18, 19, 19, 20, 20, 20, 19, 18;;

            Lg = ""
            PrintLine(VARIABLE.g_NbFicG, Lg)

            ' Face count is the number of polygon routes from DebApa to FinApa that belong to this
            ' frame.
            jmPts = VARIABLE.wTbFram(jFram).FinApa - VARIABLE.wTbFram(jFram).DebApa + 1
            Lg = "   " & SYST.PTrim_CStr(jmPts) & ";"
            PrintLine(VARIABLE.g_NbFicG, Lg)

            For j = VARIABLE.wTbFram(jFram).DebApa To VARIABLE.wTbFram(jFram).FinApa
                ptrDebRt = VARIABLE.Apc_TbRt(j).PtrDeb
                ptrFinRt = VARIABLE.Apc_TbRt(j).PtrFin
                ' Each face line starts with its vertex count, and that count must match the
                ' number of indices written from PtrDeb to PtrFin.
                Lg = "   " & SYST.PTrim_CStr(VARIABLE.Apc_TbRt(j).NbPts) & ";"

                For jPt = ptrDebRt To ptrFinRt
                    ' Stored indices are global positions in wTbPtMesh, and subtracting PtrPtsDeb
                    ' makes them 0-based within this mesh. Example: with PtrPtsDeb 120, stored 125
                    ' becomes 5.
                    Lg = Lg & SYST.PTrim_CStr(VARIABLE.Apc_TbRtPt(jPt).X - VARIABLE.wTbFram(jFram).PtrPtsDeb)
                    If jPt = ptrFinRt Then
                        Lg = Lg & ";"
                    Else
                        Lg = Lg & ","
                    End If
                Next jPt
                If j = VARIABLE.wTbFram(jFram).FinApa Then
                    Lg = Lg & ";"
                Else
                    Lg = Lg & ","
                End If
                PrintLine(VARIABLE.g_NbFicG, Lg)
            Next j

            '--- "  }                                  <--- "
            Lg = ""
            PrintLine(VARIABLE.g_NbFicG, Lg)

            Lg = "  MeshMaterialList {"
            PrintLine(VARIABLE.g_NbFicG, Lg)

            '--- "   1;"
            '---  "   3;"
            Lg = "   1;"
            ' A single material is declared, so each face below gets material index 0.
            PrintLine(VARIABLE.g_NbFicG, Lg)

            jmaxPts = VARIABLE.wTbFram(jFram).FinApa - VARIABLE.wTbFram(jFram).DebApa + 1
            Lg = "   " & SYST.PTrim_CStr(jmaxPts) & ";"
            PrintLine(VARIABLE.g_NbFicG, Lg)

            '--- "   0, "
            '--- "   0, "
            '---   "   0;"
            For j = VARIABLE.wTbFram(jFram).DebApa To VARIABLE.wTbFram(jFram).FinApa
                Lg = "   0"
                If j = VARIABLE.wTbFram(jFram).FinApa Then
                    Lg = Lg & ";"
                Else
                    Lg = Lg & ","
                End If
                PrintLine(VARIABLE.g_NbFicG, Lg)
            Next j

            '--- "  {Texture_00}      <---- Numero de la texture"
            Lg = "   {Texture_" & VB.Format(VARIABLE.wTbFram(jFram).PtrTexture - 1, "00") & "}"
            PrintLine(VARIABLE.g_NbFicG, Lg)
            Lg = "  }"
            PrintLine(VARIABLE.g_NbFicG, Lg)

            '--- "  MeshNormals {"
            Lg = "  MeshNormals {"
            PrintLine(VARIABLE.g_NbFicG, Lg)

            '+++"   1;"
            '--- "   000008.0; 000008.0; 000017.0;;"
            Lg = "   1;"
            ' One normal is declared, and every face vertex below refers to it by index 0.
            PrintLine(VARIABLE.g_NbFicG, Lg)
            Lg = "   000008.0; 000008.0; 000017.0;;"
            PrintLine(VARIABLE.g_NbFicG, Lg)

            '--- "   3;"
            Lg = ""
            PrintLine(VARIABLE.g_NbFicG, Lg)

            jmaxPts = VARIABLE.wTbFram(jFram).FinApa - VARIABLE.wTbFram(jFram).DebApa + 1
            Lg = "   " & SYST.PTrim_CStr(jmaxPts) & ";"
            PrintLine(VARIABLE.g_NbFicG, Lg)

            For j = VARIABLE.wTbFram(jFram).DebApa To VARIABLE.wTbFram(jFram).FinApa
                ptrDebRt = VARIABLE.Apc_TbRt(j).PtrDeb
                ptrFinRt = VARIABLE.Apc_TbRt(j).PtrFin
                Lg = "   " & SYST.PTrim_CStr(VARIABLE.Apc_TbRt(j).NbPts) & ";"
                For jPt = ptrDebRt To ptrFinRt
                    Lg = Lg & "0"
                    If jPt = ptrFinRt Then
                        Lg = Lg & ";"
                    Else
                        Lg = Lg & ","
                    End If
                Next jPt
                If j = VARIABLE.wTbFram(jFram).FinApa Then
                    Lg = Lg & ";"
                Else
                    Lg = Lg & ","
                End If
                PrintLine(VARIABLE.g_NbFicG, Lg)
            Next j

            '--- "  }"
            Lg = "  }"
            PrintLine(VARIABLE.g_NbFicG, Lg)

            '--- "  MeshTextureCoords {"
            '---  "   27;"
            Lg = "  MeshTextureCoords {"
            PrintLine(VARIABLE.g_NbFicG, Lg)
            ' One texture coordinate is written per mesh vertex, in the same order as the vertex
            ' list.
            Lg = "   " & SYST.PTrim_CStr(VARIABLE.wTbFram(jFram).NbPts) & ";"
            PrintLine(VARIABLE.g_NbFicG, Lg)

            '---  "   .200062; .024012;,"
            '---  "  .221116; .951532;,"
            For j = VARIABLE.wTbFram(jFram).PtrPtsDeb To VARIABLE.wTbFram(jFram).PtrPtsFin
                Lg = "   " & VARIABLE.wTbPtMesh(j).TexX & "; " & VARIABLE.wTbPtMesh(j).TexY & ";"
                If j = VARIABLE.wTbFram(jFram).PtrPtsFin Then
                    Lg = Lg & ";"
                Else
                    Lg = Lg & ","
                End If
                PrintLine(VARIABLE.g_NbFicG, Lg)
            Next j
            Lg = "  }"
            PrintLine(VARIABLE.g_NbFicG, Lg)

            Lg = " }"
            PrintLine(VARIABLE.g_NbFicG, Lg)
            Lg = "}"
            PrintLine(VARIABLE.g_NbFicG, Lg)

        Next jFram

        ' After the file is closed, the three tables are set to Nothing, while their Jmax and
        ' Jalloc counters are left as they are.
        FileClose(VARIABLE.g_NbFicG)

        VARIABLE.wTbFram = Nothing
        VARIABLE.wTbPtMesh = Nothing
        VARIABLE.wTbTex = Nothing
    End Sub

    ''' <summary>
    ''' Adds 1000 slots once the used count has reached the allocation. Example: Jmax = Jalloc =
    ''' 1000 raises Jalloc to 2000, and ReDim Preserve keeps existing entries. Call it before each
    ''' new entry, because growth happens only when the two counters are equal.
    ''' </summary>
    Public Sub Api_Sp_Redim_wTbPtMesh()
        If VARIABLE.wTbPtMesh_Jmax = VARIABLE.wTbPtMesh_Jalloc Then
            VARIABLE.wTbPtMesh_Jalloc = VARIABLE.wTbPtMesh_Jalloc + 1000
            ReDim Preserve VARIABLE.wTbPtMesh(VARIABLE.wTbPtMesh_Jalloc)
        End If
    End Sub

    ''' <summary>
    ''' Same growth rule as the mesh-point table, in steps of 100 frame entries.
    ''' </summary>
    Public Sub Api_Sp_Redim_wTbFram()
        If VARIABLE.wTbFram_Jmax = VARIABLE.wTbFram_JAlloc Then
            VARIABLE.wTbFram_JAlloc = VARIABLE.wTbFram_JAlloc + 100
            ReDim Preserve VARIABLE.wTbFram(VARIABLE.wTbFram_JAlloc)
        End If
    End Sub

    ''' <summary>
    ''' Same growth rule, in steps of 100 texture entries.
    ''' </summary>
    Public Sub Api_Sp_Redim_wTbTex()
        If VARIABLE.wTbTex_Jmax = VARIABLE.wTbTex_JAlloc Then
            VARIABLE.wTbTex_JAlloc = VARIABLE.wTbTex_JAlloc + 100
            ReDim Preserve VARIABLE.wTbTex(VARIABLE.wTbTex_JAlloc)
        End If
    End Sub
End Module
