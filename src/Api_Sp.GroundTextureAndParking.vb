' Prepares ground-texture and parking polygons for output. Api_Sp_Calc_Pts_Texture_Park turns each
' parking polygon by its park rotation, has it cut, and then turns it back toward the airport
' direction. Api_Sp_Calc_Pts_TextureSol crops the map into a square ground texture, builds an
' 8-bit edge-fade mask and converts both into a DDS file. Api_Sp_Stocke_pour_FicG groups the Apa
' polygons into frames, each with a shared texture entry and mesh vertices merged within the
' frame. All state lives in module-level tables, each with a Jmax count and a JAlloc capacity;
' index 0 is left unused. Api_Sp_Alloc_wTbFram resets the wTb tables to zero, and
' Api_Sp_Stocke_pour_FicG only appends to them.
Option Strict Off
Option Explicit On
Partial Module Api_Sp

    ''' <summary>
    ''' Walks Apa_TbRt in order and treats each run of consecutive polygons with the same Nr as one
    ''' frame, so polygons sharing an Nr must be adjacent or they form separate frames. Each frame
    ''' records its Apc polygon range (DebApa..FinApa), a texture index and its wTbPtMesh vertex
    ''' range. Each polygon and its points are copied into Apc, and the copied point's X is replaced
    ''' by its mesh vertex index.
    ''' </summary>
    Sub Api_Sp_Stocke_pour_FicG()

        Dim Jfram As Integer
        Dim JApa As Integer
        Dim NrApa As Integer
        Dim JTex As Integer
        Dim JPt As Integer
        Dim JptApa As Integer
        Dim ptParkDescr As Integer
        Dim Blex As Boolean
        Dim Dir As String
        Dim blfound As Boolean
        Dim jmem As Integer
        Dim NomTextureSansExt As String
        Dim NomTexture As String
        Dim ExtTexture As String
        Dim Fic As IO.FileInfo

        'Zone à rien
        If Apa_JMaxTbRt = 0 Then Exit Sub


        'Boucle sur les polys avids
        JApa = 1
' Each pass starts one frame. The inner loop either leaves the Sub after the last polygon or jumps
' back here when Nr changes, so this loop never reaches its own Exit Sub.
lb_AddPoly:
        Do
            ' Lets the form process pending messages between frames.
            System.Windows.Forms.Application.DoEvents()

            'Recup le proto
            NrApa = Apa_TbRt(JApa).Nr
            ptParkDescr = Apa_TbRt(JApa).PtrDescr

            'Cree le n° de frame dans wTbFram
            Api_Sp_Redim_wTbFram()
            wTbFram_Jmax = wTbFram_Jmax + 1
            wTbFram(wTbFram_Jmax).Nr = NrApa


            ' Fin starts one below Deb to mark an empty range, and each copied polygon then adds
            ' one to FinApa. For example, with 7 polygons already in Apc and 3 in this frame, the
            ' range ends as 8..10.
            wTbFram(wTbFram_Jmax).DebApa = Apc_JMaxTbRt + 1
            wTbFram(wTbFram_Jmax).FinApa = Apc_JMaxTbRt

            wTbFram(wTbFram_Jmax).Type_Surface = Apa_TbRt(JApa).TypeObjet
            'Texture appartient aux traces ?
            If Apa_TbRt(JApa).TypeObjet = TypeObjet.E_TextureSol Then
                ' Ground-texture frames use the same file name that Api_Sp_Calc_Pts_TextureSol
                ' gives its DDS output.
                NomTexture = "TextureSol.dds"
            Else
                'Rnsg le champ texture
                If Apa_TbRt(JApa).TypeObjet = TypeObjet.E_Park Then
                    Fic = New IO.FileInfo(Gl_TbPark(ptParkDescr).Texture)

                End If
                If Apa_TbRt(JApa).TypeObjet = TypeObjet.E_Piste Then
                    Fic = New IO.FileInfo(Gl_TbPiste(ptParkDescr).Texture)
                End If

                Dir = Fic.DirectoryName
                NomTexture = Fic.Name
                ExtTexture = Fic.Extension
                ' Strips the extension by length and appends .dds, keeping only the file name. For
                ' example, a path ending in park.bmp gives Name park.bmp and Extension .bmp, so
                ' the result is park.dds.
                NomTextureSansExt = Mid$(NomTexture, 1, Len(NomTexture) - Len(ExtTexture))
                NomTexture = NomTextureSansExt & ".dds"

            End If


            'Cherche si c dej&a traite
            If wTbTex_Jmax <> 0 Then
                ' Linear search by exact string match, so frames with the same texture share one
                ' wTbTex entry, and PtrTexture is its index.
                For JTex = 1 To wTbTex_Jmax
                    If NomTexture = wTbTex(JTex).Texture Then
                        wTbFram(wTbFram_Jmax).PtrTexture = JTex
                        GoTo lb_SuiteAddTex
                    End If
                Next JTex
            End If

            ' The name was not found, so it is appended as a new texture entry.
            Api_Sp_Redim_wTbTex()
            wTbTex_Jmax = wTbTex_Jmax + 1
            wTbTex(wTbTex_Jmax).Texture = NomTexture
            wTbFram(wTbFram_Jmax).PtrTexture = wTbTex_Jmax

lb_SuiteAddTex:
            wTbFram(wTbFram_Jmax).NbPts = 0
            wTbFram(wTbFram_Jmax).PtrPtsDeb = 0
            wTbFram(wTbFram_Jmax).PtrPtsFin = 0

            wTbFram(wTbFram_Jmax).NbPts = 0
            'Examine chs les polys avec NrApa
            Do
                'Inc le nb deornier poly dans apa
                Api_Sp_Redim_ApcRt()
                Apc_JMaxTbRt = Apc_JMaxTbRt + 1
                ' Copies the whole polygon record. Its PtrDeb/PtrFin are rewritten just below so
                ' they address Apc_TbRtPt instead of Apa_TbRtPt.
                Apc_TbRt(Apc_JMaxTbRt) = Apa_TbRt(JApa)

                'Inc le nb de poly du frame dans wTbFram_Jmax
                wTbFram(wTbFram_Jmax).FinApa = wTbFram(wTbFram_Jmax).FinApa + 1


                Dim PtrDeb As Integer
                Dim PtrFin As Integer
                PtrDeb = Apa_TbRt(JApa).PtrDeb
                PtrFin = Apa_TbRt(JApa).PtrFin

                ' Opens an empty point range, which grows by one for each copied point.
                Apc_TbRt(Apc_JMaxTbRt).PtrDeb = Apc_JMaxTbRtPt + 1
                Apc_TbRt(Apc_JMaxTbRt).PtrFin = Apc_JMaxTbRtPt
                'Examine chaq pts
                For JPt = PtrDeb To PtrFin
                    Api_Sp_Redim_ApcRtPt()
                    Apc_JMaxTbRtPt = Apc_JMaxTbRtPt + 1
                    Apc_TbRtPt(Apc_JMaxTbRtPt) = Apa_TbRtPt(JPt)

                    'Inc le ptrfin du poly recopi&e du pts dans Apc_TbRt(Apc_JMaxTbRt)
                    Apc_TbRt(Apc_JMaxTbRt).PtrFin = Apc_TbRt(Apc_JMaxTbRt).PtrFin + 1

                    'Permier pts d1 frame ?
                    If wTbFram(wTbFram_Jmax).NbPts <> 0 Then
                        'Autre pts du frame
                        'Cherche si le pts existe deja 
                        For jmem = wTbFram(wTbFram_Jmax).PtrPtsDeb To wTbFram(wTbFram_Jmax).PtrPtsFin
                            'Pt existe deja 
                            If Apa_TbRtPt(JPt).X = wTbPtMesh(jmem).OldX And Apa_TbRtPt(JPt).Y = wTbPtMesh(jmem).OldY And Apa_TbRtPt(JPt).TexX = wTbPtMesh(jmem).OldTexX And Apa_TbRtPt(JPt).TexY = wTbPtMesh(jmem).OldTexY Then
                                ' A point matching an earlier vertex of this frame on X, Y, TexX
                                ' and TexY reuses that vertex. The search covers only this frame's
                                ' range, so identical points in different frames still get
                                ' separate vertices.
                                Apc_TbRtPt(Apc_JMaxTbRtPt).X = jmem
                                GoTo lb_SuiteAddPt
                            End If
                        Next jmem
                    End If

                    'Ajo ts le pts
                    Api_Sp_Redim_wTbPtMesh()
                    wTbPtMesh_Jmax = wTbPtMesh_Jmax + 1

                    If wTbFram(wTbFram_Jmax).NbPts = 0 Then
                        ' On the frame's first new vertex, the range opens empty at the new index,
                        ' so the increment below makes it exactly one vertex.
                        wTbFram(wTbFram_Jmax).PtrPtsDeb = wTbPtMesh_Jmax
                        wTbFram(wTbFram_Jmax).PtrPtsFin = wTbPtMesh_Jmax - 1
                    End If
                    'Inc le nb de pts de frame de wTbFram 
                    wTbFram(wTbFram_Jmax).NbPts = wTbFram(wTbFram_Jmax).NbPts + 1
                    wTbFram(wTbFram_Jmax).PtrPtsFin = wTbFram(wTbFram_Jmax).PtrPtsFin + 1

                    ' Old* keeps the source values for the duplicate test. The X/Y/TexX/TexY
                    ' fields get the converted values, with X negated before conversion.
                    wTbPtMesh(wTbPtMesh_Jmax).OldX = Apa_TbRtPt(JPt).X
                    wTbPtMesh(wTbPtMesh_Jmax).OldY = Apa_TbRtPt(JPt).Y
                    wTbPtMesh(wTbPtMesh_Jmax).OldTexX = Apa_TbRtPt(JPt).TexX
                    wTbPtMesh(wTbPtMesh_Jmax).OldTexY = Apa_TbRtPt(JPt).TexY

                    Cdr_Normal_Vers_CX(-Apa_TbRtPt(JPt).X, wTbPtMesh(wTbPtMesh_Jmax).X)
                    Cdr_Normal_Vers_CX(Apa_TbRtPt(JPt).Y, wTbPtMesh(wTbPtMesh_Jmax).Y)
                    Cdr_Normal_Vers_CX(Apa_TbRtPt(JPt).TexX, wTbPtMesh(wTbPtMesh_Jmax).TexX)
                    Cdr_Normal_Vers_CX(Apa_TbRtPt(JPt).TexY, wTbPtMesh(wTbPtMesh_Jmax).TexY)

                    ' From here on, the Apc point's X holds a vertex index, not a coordinate.
                    Apc_TbRtPt(Apc_JMaxTbRtPt).X = wTbPtMesh_Jmax


lb_SuiteAddPt:

                Next JPt

                ' After the last polygon the Sub ends. Otherwise the next polygon joins this
                ' frame, or it starts a new frame at lb_AddPoly if its Nr differs.
                If JApa = Apa_JMaxTbRt Then Exit Sub
                JApa = JApa + 1
                If Apa_TbRt(JApa).Nr <> NrApa Then GoTo lb_AddPoly

            Loop

            Exit Sub

        Loop

    End Sub

    ''' <summary>
    ''' Callers run this before incrementing Apc_JMaxTbRt, so the next index always exists. When
    ''' full, the capacity grows by 50 and ReDim Preserve keeps existing entries; for example, count
    ''' 50 with capacity 50 becomes capacity 100.
    ''' </summary>
    Sub Api_Sp_Redim_ApcRt()
        'Alloc automatique le tableau des poly
        If Apc_JMaxTbRt <> Apc_JAllocTbRt Then Exit Sub

        Apc_JAllocTbRt = Apc_JAllocTbRt + 50
        ReDim Preserve Apc_TbRt(Apc_JAllocTbRt)
    End Sub


    ''' <summary>
    ''' Same pattern as Api_Sp_Redim_ApcRt for the polygon points, growing by 1000 at a time.
    ''' </summary>
    Sub Api_Sp_Redim_ApcRtPt()
        'Alloc automatique le tableau des points des poly
        If Apc_JMaxTbRtPt <> Apc_JAllocTbRtPt Then Exit Sub

        Apc_JAllocTbRtPt = Apc_JAllocTbRtPt + 1000
        ReDim Preserve Apc_TbRtPt(Apc_JAllocTbRtPt)
    End Sub

    ''' <summary>
    ''' Empties the frame, vertex and texture tables. The vertex table is sized to the Apa point
    ''' count, which bounds the vertex count because each source point adds at most one vertex.
    ''' </summary>
    Sub Api_Sp_Alloc_wTbFram()
        wTbFram_JAlloc = 20
        wTbFram_Jmax = 0
        ReDim wTbFram(wTbFram_JAlloc)

        wTbPtMesh_Jalloc = Apa_JMaxTbRtPt
        wTbPtMesh_Jmax = 0
        ReDim wTbPtMesh(wTbPtMesh_Jalloc)

        wTbTex_JAlloc = 10
        wTbTex_Jmax = 0
        ReDim wTbTex(wTbTex_JAlloc)

    End Sub


    ''' <summary>
    ''' Turns the ground-texture polygon Sais_TbRt(jrt), expected to have four corners, into a DDS
    ''' texture and four textured points. Corner pixel positions drive the crop. Offsets from the
    ''' track centre are scaled by Gl_Pro_LonMparPixel/Gl_Pro_LatMparPixel, rotated by the airport
    ''' direction and stored in TbPts. TbPts is ByVal, but that copies only the array reference, so
    ''' the element writes reach the caller.
    ''' </summary>
    Sub Api_Sp_Calc_Pts_TextureSol(ByRef jrt As Integer, ByVal TbPts() As st_PtApa, ByRef blErr As Boolean)


        'Decoupe les textures du sol
        Dim X As Integer
        Dim i As Integer
        Dim k As Integer
        Dim F As Integer
        Dim PtrDeb As Integer
        Dim PtrFin As Integer
        Dim a As Double
        Dim b As Double
        Dim Dx As Single
        Dim Dy As Single
        Dim TbPtex(4) As PointF
        Dim TbPts1(4) As st_PtApa
        Dim Bmp As System.Drawing.Bitmap
        Dim Gr As System.Drawing.Graphics
        Dim rct As System.Drawing.Rectangle
        Dim BlFound As Boolean
        Dim ErrApi As Boolean

        Dim jcall As Integer
        Dim angle As Double
        Dim Resolution As Double
        Dim largeur As Double
        Dim Pa As Double
        Dim Pb As Double

        Dim VarX As Double
        Dim VarY As Double

        Dim NomTexture As String
        Dim ExtTexture As String
        Dim ext As String
        Dim Cmd As String
        Dim ExtensionMerge As String


        Frm.LCompile.Text = "Calcule polys Texture Sol "
        Frm.Fram_Compile.Refresh()

        blErr = False

        'Angle de rotation
        angle = Angle_degre_vers_radian(Gl_Pro_Airport_Dir)
        PtrDeb = Sais_TbRt(jrt).PtrDeb
        PtrFin = Sais_TbRt(jrt).PtrFin
        k = 0

        For F = PtrDeb To PtrFin
            k = k + 1
            TbPtex(k).X = CSng(Sais_TbRtPt(F).X)
            TbPtex(k).Y = CSng(Sais_TbRtPt(F).Y)
            'On calcule en vraies coordonnées le point
            a = (Sais_TbRtPt(F).X - Gl_Pro_XCenterTrack) * Gl_Pro_LonMparPixel
            ' Image Y grows downward, so the Y offset is negated to make it grow upward.
            b = -(Sais_TbRtPt(F).Y - Gl_Pro_YCenterTrack) * Gl_Pro_LatMparPixel
            'On calcule alors le point réellere position 
            Mth_Rotation(angle, a, b, TbPts1(k).X, TbPts1(k).Y)
        Next F


        'Meshe
        TbPts1(1).TexX = 0
        ' The texture coordinates assume point 2 is UV (0,0) and point 3 is (1,0). TbPts then
        ' takes the corners in order 1,4,3,2, which reverses their winding.
        TbPts1(1).TexY = 1
        TbPts1(2).TexX = 0
        TbPts1(2).TexY = 0
        TbPts1(3).TexX = 1
        TbPts1(3).TexY = 0
        TbPts1(4).TexX = 1
        TbPts1(4).TexY = 1

        TbPts(1) = TbPts1(1)
        TbPts(2) = TbPts1(4)
        TbPts(3) = TbPts1(3)
        TbPts(4) = TbPts1(2)

        'Creation du bitmap & blend 24 bits dans Gl_Bitmap_Carte
        Frm.LCompile.Text = "Créé bitmap Texture Sol et mask  "
        Frm.Fram_Compile.Refresh()
        Bmp = New System.Drawing.Bitmap(Gl_TbTextureSol.DimTexture, Gl_TbTextureSol.DimTexture, System.Drawing.Imaging.PixelFormat.Format24bppRgb)
        Gr = System.Drawing.Graphics.FromImage(Bmp)
        ' Crops the map between corner 1 and corner 3 inclusive (hence the +1) and stretches the
        ' crop to a DimTexture square. For example, corners (100,200) and (355,455) give a 256 by
        ' 256 source area.
        Gr.DrawImage(Gl_Bitmap_Carte, New System.Drawing.Rectangle(0, 0, Gl_TbTextureSol.DimTexture, Gl_TbTextureSol.DimTexture), TbPtex(1).X, TbPtex(1).Y, TbPtex(3).X - TbPtex(1).X + 1, TbPtex(3).Y - TbPtex(1).Y + 1, System.Drawing.GraphicsUnit.Pixel)
        Bmp.Save(Gl_DirFic_TmpTextureSol24.Replace("\", "/"), System.Drawing.Imaging.ImageFormat.Bmp)
        Bmp = Nothing

        'Création du mask 8bits
        Api_Sp_Create_Mask_8bits_TextureSol(Gl_DirFic_TmpTextureSol8, Gl_TbTextureSol.DimTexture, Gl_TbTextureSol.Transp)
        My.Application.DoEvents()

        'Convestion ds MWGMULTI  au format DDS
        Gl_NomTextureSol = Sys_DelSlashDir(Gl_Pro_Dir_Compilation) & "\World\Textures\TextureSol.dds"
        ' Gets the 24-bit image and the 8-bit mask, and writes to the TGA path the image tool
        ' reads next. On failure the shared error flag is set and logged, but the conversion below
        ' still runs.
        Api_Sp_Fonction_Mwgfx(2, Gl_DirFic_TmpTextureSol24, Gl_DirFic_TmpTextureSol8, Gl_DirFic_TmpTextureSol_Tga, ErrApi, 0, 0, 0)
        If ErrApi Then
            Gl_ErrApiGene = 1
            PrintLine(Gl_NbFicLog, Sys_Lang("Err0009"))
        End If

        '------------------------------------------------------------------------------------------------------------

        'B- Création du fichier .dds pour les textures
        Frm.LCompile.Text = "Créé .DDS Texture Sol"
        Frm.Fram_Compile.Refresh()

        ' Each path is quoted so that spaces survive the command line.
        Cmd = """" & Gl_DirFic_ImageTool & """ -o " & """" & Gl_NomTextureSol & """"

        Cmd = Cmd & " -dds -DXT3 -batch -nogui -nowarning -nomip "

        Cmd = Cmd & """" & Gl_DirFic_TmpTextureSol_Tga & """"


        ' Runs the tool hidden and waits for it with no time limit. It writes a DXT3 DDS without
        ' mipmaps to Gl_NomTextureSol.
        Shell(Cmd, AppWinStyle.Hide, True, -1)

        '--------------------------------------------------------------------------------------------------------------------


    End Sub


    ''' <summary>
    ''' Writes a DimTexture-square 8-bit greyscale BMP. The inner square, inset by NbPixelsTransp
    ''' pixels, is 255, and the border fades toward 0 with distance from that square. With
    ''' DimTexture 8 and NbPixelsTransp 2, rows and columns 2 to 5 are 255, and the other pixels
    ''' come from Api_Sp_Calc_Blend_TextureSol.
    ''' </summary>
    Sub Api_Sp_Create_Mask_8bits_TextureSol(ByRef DirFicOut As String, ByRef DimTexture As Integer, ByRef NbPixelsTransp As Integer)
        Dim Fichier As Integer
        Dim BFHeader As BFH
        Dim BiHeader As Bih
        Dim TbClr(255) As BclrB
        Dim TbOut(DimTexture * DimTexture - 1) As Byte
        Dim JLigne As Integer
        Dim jcol As Integer
        Dim JOut As Integer
        Dim ColORS As String
        Dim TailleImage As Integer
        Dim Modul As Integer
        Dim Ecart As Integer
        Dim X As Integer
        Dim Rgba As Integer
        Dim Val As Integer
        Dim RgbaHi As Integer
        Dim ByteRes As Byte
        Dim TbRtPt(5) As PointF


        TailleImage = DimTexture * DimTexture

        'On initialise routylel des points pour le calcul du saignement
        TbRtPt(1).X = NbPixelsTransp
        TbRtPt(1).Y = NbPixelsTransp
        TbRtPt(2).X = NbPixelsTransp
        TbRtPt(2).Y = DimTexture - 1 - NbPixelsTransp
        TbRtPt(3).X = DimTexture - 1 - NbPixelsTransp
        TbRtPt(3).Y = DimTexture - 1 - NbPixelsTransp
        TbRtPt(4).X = DimTexture - 1 - NbPixelsTransp
        TbRtPt(4).Y = NbPixelsTransp
        TbRtPt(5).X = NbPixelsTransp
        TbRtPt(5).Y = NbPixelsTransp

        'Blaqu au noir le centre 
        For JLigne = NbPixelsTransp To DimTexture - 1 - NbPixelsTransp
            For jcol = NbPixelsTransp To DimTexture - 1 - NbPixelsTransp
                JOut = JLigne * DimTexture + jcol
                TbOut(JOut) = 255
            Next jcol
        Next JLigne

        ' With zero border width the whole image is already 255. Skipping here also avoids the
        ' division by NbPixelsTransp in the blend.
        If NbPixelsTransp = 0 Then GoTo lb_Suite

        'On blanc le reste
        For JLigne = 0 To DimTexture - 1
            For jcol = 0 To DimTexture - 1
                JOut = JLigne * DimTexture + jcol

                ' TbOut starts at 0, so only pixels outside the inner square are still not 255 and
                ' need a blend value.
                If TbOut(JOut) <> 255 Then

                    'Calc saignement
                    Api_Sp_Calc_Blend_TextureSol(TbRtPt, jcol, JLigne, NbPixelsTransp, ByteRes)
                    TbOut(JOut) = ByteRes

                End If
            Next jcol
        Next JLigne

lb_Suite:

        'Chargement palette 
        For Rgba = 0 To 255
            ' Palette entry i is grey level i, so each pixel byte reads directly as its intensity.
            TbClr(Rgba).BclrBBlue = CByte(Rgba)
            TbClr(Rgba).BclrBGreen = CByte(Rgba)
            TbClr(Rgba).BclrBRed = CByte(Rgba)
            TbClr(Rgba).BclrBReserved = 0
        Next

        'Preparation Bmp 8 bits 256 couleurs
        BFHeader.BfType1 = System.Convert.ToChar("B")
        BFHeader.BfType2 = System.Convert.ToChar("M")
        ' 1078 is the 14-byte file header plus the 40-byte info header plus 256 four-byte palette
        ' entries, which is where the pixel data starts.
        BFHeader.BfSizeFile = 1078 + TailleImage
        BFHeader.BFReserved1 = 0
        BFHeader.BfReserved2 = 0
        BFHeader.BfDebMap = 1078

        BiHeader.BiSize = 40
        BiHeader.BiLargeur = DimTexture
        ' A positive height means bottom-up rows. The mask is symmetric top to bottom, so writing
        ' rows in array order gives the same picture.
        BiHeader.BiHauteur = DimTexture
        BiHeader.BiPlanes = 1
        BiHeader.BiBitsPerPixel = 8
        BiHeader.BiCompression = 0
        BiHeader.BiSizeImage = TailleImage
        BiHeader.BiXPelsPM = 0
        BiHeader.BiYPelsPM = 0
        BiHeader.BiClrUsed = 256
        BiHeader.BiClrImportant = 256


        'Ecriture Bmp
        Fichier = FreeFile()
        FileOpen(Fichier, DirFicOut, OpenMode.Binary, OpenAccess.Write)
        ' FilePut positions are 1-based: 1, then 15 after 14 bytes, 55 after 54 bytes, and 1079
        ' after 1078 bytes.
        FilePut(Fichier, BFHeader, 1)
        FilePut(Fichier, BiHeader, 15)
        FilePut(Fichier, TbClr, 55)
        FilePut(Fichier, TbOut, 1079)
        FileClose(Fichier)

        '---

        Erase TbOut
        Erase TbClr

    End Sub

    ''' <summary>
    ''' Maps a border pixel's distance to the nearest inner-square edge onto a byte: distance 0
    ''' gives 255, NbPixelsTransp or more gives 0, with a linear fade between. With NbPixelsTransp 4
    ''' and distance 2, Round(127.5) is 128 (round-half-even), so the result is 255 - 128 = 127.
    ''' Edges returning -1 are ignored, and if all of them do, the result is 0.
    ''' </summary>
    Sub Api_Sp_Calc_Blend_TextureSol(ByRef TbRtPt() As PointF, ByRef Jcol As Integer, ByRef jlig As Integer, ByRef NbPixelsTransp As Integer, ByRef ByteRes As Byte)

        Dim minDist As Double
        Dim JPt As Integer
        Dim ms As Integer
        Dim blfound As Boolean
        Dim min As Double
        Dim Dist As Double

        ' Large starting value, so the first valid edge distance always replaces it.
        min = 9999999999999.0#
        blfound = False
        For JPt = 1 To 4

            'Calcule pour chaq 2 points
            Dist = Api_Sp_Calc_Blend_TextureSolDist(NbPixelsTransp, Jcol, jlig, TbRtPt(JPt).X, TbRtPt(JPt).Y, TbRtPt(JPt + 1).X, TbRtPt(JPt + 1).Y)

            ' -1 from the distance routine means none of its cases applied to that edge.
            If Dist <> -1 Then

                blfound = True
                If Dist < min Then min = Dist

            End If


        Next JPt


        ms = 255
        If blfound Then
            If min <= NbPixelsTransp Then
                ms = CInt(Math.Round((min / NbPixelsTransp) * 255))

                If ms < 0 Then ms = 0
                If ms > 255 Then ms = 255

            End If
        End If

        ' Inverts the value so that nearness to the square gives the high value.
        ms = 255 - ms

        ByteRes = CByte(ms)

    End Sub

    ''' <summary>
    ''' Returns the distance from (XPt,YPt) to segment (X1,Y1)-(X2,Y2). That is the perpendicular
    ''' distance when the foot of the perpendicular falls on the segment, otherwise the distance to
    ''' the nearer endpoint, and -1 when no case applies. Vertical and horizontal segments are
    ''' handled separately because the slope form needs X1&lt;&gt;X2 and a nonzero slope.
    ''' </summary>
    Function Api_Sp_Calc_Blend_TextureSolDist(ByRef LgBlend As Integer, ByRef XPt As Double, ByRef YPt As Double, ByRef X1 As Double, ByRef Y1 As Double, ByRef X2 As Double, ByRef Y2 As Double) As Double


        Dim P1 As Double
        Dim P2 As Double
        Dim blfaux As Boolean
        Dim Dist As Double
        Dim Pta As Double
        Dim Db As Double
        Dim C As Double
        Dim a As Double
        Dim b As Double
        Dim Dx As Double
        Dim Dy As Double
        Dim xa As Double
        Dim ya As Double
        Dim c1 As Double
        Dim c2 As Double

        ' Vertical segment. The inner square from Api_Sp_Create_Mask_8bits_TextureSol has only
        ' vertical and horizontal edges, so calls from there end in this branch or the next one.
        If X1 <> X2 Then GoTo lb_YouCherG

        'D&cal
        Dx = Math.Abs(XPt - X1)
        xa = X1
        ya = YPt

        'Y en tr' les natives ?
        If (ya >= Y1 And ya <= Y2) Or (ya >= Y2 And ya <= Y1) Then
            ' YPt lies within the Y span, so the distance is the horizontal gap. For example,
            ' pixel (0,3) against edge (2,2)-(2,5) gives 2.
            Api_Sp_Calc_Blend_TextureSolDist = Dx
            Exit Function
        End If

        'Y of limited ??
        If ya < Y1 And ya < Y2 Then
            ' Below both ends, the endpoint with the smaller Y is nearest. For example, pixel
            ' (0,0) against (2,2)-(2,5) gives endpoint 1 at sqrt(8), about 2.83.
            If Y1 < Y2 Then GoTo lb_XLimitBefore Else GoTo lb_XLimitAfter
        End If

        'Y of limited ??
        If ya > Y1 And ya > Y2 Then
            ' Above both ends, the endpoint with the larger Y is nearest.
            If Y1 > Y2 Then GoTo lb_XLimitBefore Else GoTo lb_XLimitAfter
        End If

        Api_Sp_Calc_Blend_TextureSolDist = -1
        Exit Function

lb_YouCherG:

        ' Horizontal segment, handled like the vertical case with X and Y swapped.
        If Y1 <> Y2 Then GoTo lb_CalcOrtho

        'D&cal
        Dy = Math.Abs(YPt - Y1)
        xa = XPt
        ya = Y1

        'Y en tr' les natives ?
        If (xa >= X1 And xa <= X2) Or (xa >= X2 And xa <= X1) Then
            Api_Sp_Calc_Blend_TextureSolDist = Dy
            Exit Function
        End If

        'Y of limited ??
        If xa < X1 And xa < X2 Then
            If X1 < X2 Then GoTo lb_XLimitBefore Else GoTo lb_XLimitAfter
        End If

        'Y of limited ??
        If xa > X1 And xa > X2 Then
            If X1 > X2 Then GoTo lb_XLimitBefore Else GoTo lb_XLimitAfter
        End If

        Api_Sp_Calc_Blend_TextureSolDist = -1
        Exit Function


' Oblique segment: the line is y = a·x + b. Here a is nonzero because Y1<>Y2, so the perpendicular
' through the point has slope -1/a, and the two lines meet where a·x + b = c1·x + c2.
lb_CalcOrtho:
        '---------------CALC ORTHOGONALE-

        'Calcul de la ligne de Y
        Mth_CalcPente(X1, Y1, X2, Y2, a, b)

        'Pente de la perpendiculaire
        c1 = -(1 / a)
        'Y du pt d'intersec avec la dr
        c2 = YPt - (c1 * XPt)

        'Pt d'intersec
        xa = (c2 - b) / (a - c1)
        ya = xa * a + b

        'Dist du pt a la dr Y
        Dist = Math.Sqrt(((XPt - xa) ^ 2) + ((YPt - ya) ^ 2))


        'Intersec entre pts ?
        'Intersect Y
        If xa >= X1 And xa <= X2 Then GoTo lb_IntersecY
        ' The foot lies between X1 and X2 in either order, so the perpendicular distance applies.
        If xa <= X1 And xa >= X2 Then GoTo lb_IntersecY

        'Si xa < Xla plus petite
        If xa < X1 And xa < X2 Then
            'Comp les abs des pts
            If X1 < X2 Then
                'Pt A de la line est le + pres
                GoTo lb_XLimitBefore
            Else
                'Pt B de la line est le + pres
                GoTo lb_XLimitAfter
            End If
        End If

        'Si X > Xla plus petite
        If xa > X1 And xa > X2 Then
            'Comp les abs des pts
            If X1 > X2 Then
                'Pt A de la line est le + pres
                GoTo lb_XLimitBefore
            Else
                'Pt B de la line est le + pres
                GoTo lb_XLimitAfter
            End If
        End If

        'Fault
        Api_Sp_Calc_Blend_TextureSolDist = -1
        Exit Function

' The foot is outside the segment, so the distance to the nearer endpoint is returned instead.
lb_XLimitBefore:
        'Pt limit pour A
        P1 = Math.Sqrt(((X1 - XPt) ^ 2) + ((Y1 - YPt) ^ 2))
        Api_Sp_Calc_Blend_TextureSolDist = P1
        Exit Function

lb_XLimitAfter:
        'Pt limit pour B
        P1 = Math.Sqrt(((X2 - XPt) ^ 2) + ((Y2 - YPt) ^ 2))
        Api_Sp_Calc_Blend_TextureSolDist = P1
        Exit Function

lb_IntersecY:
        Api_Sp_Calc_Blend_TextureSolDist = Dist
        Exit Function


    End Function

    ''' <summary>
    ''' Rotates each Apa parking polygon by its park's Rotation, and Api_Sp_Decoupe_Polys_Park cuts
    ''' it using the texture's ground size. After Api_Sp_Recop_Apg_Apa, every polygon is rotated
    ''' again by the airport direction minus the park rotation. For a polygon that goes through both
    ''' passes the angles add to the airport direction; for example, park 30 and direction 10 give
    ''' +30 then -20.
    ''' </summary>
    Sub Api_Sp_Calc_Pts_Texture_Park()
        Dim Pe As Single
        Dim X As Double
        Dim Y As Double
        Dim Bmp As Bitmap
        Dim Size As Double
        Dim Largeur As Double
        Dim Resol As Double
        Dim Lon As Double
        Dim Lat As Double

        Dim jrt As Integer
        Dim jrtp As Integer
        Dim JPt As Integer
        Dim i As Integer
        Dim Pa As Double
        Dim Pb As Double
        Dim a, b As Double
        Dim Angle, A1, B1 As Double
        Dim JPark As Integer
        Dim n As Integer
        Dim pta As Integer
        Dim PtrDeb As Integer
        Dim PtrFin As Integer
        Dim rot As Double

        'Zone vide
        If Apa_JMaxTbRt = 0 Then Exit Sub

        '--------------Alloc Apg, Ape et Apf
        Apg_JAllocTbRt = Apg_JMaxTbRt * 4
        Apg_JMaxTbRt = 0
        ReDim Apg_TbRt(Apg_JAllocTbRt)
        Apg_JAllocTbRtPt = Apg_JMaxTbRtPt * 4
        Apg_JMaxTbRtPt = 0
        ReDim Apg_TbRtPt(Apg_JAllocTbRtPt)

        Ape_JAllocTbRt = 50
        Ape_JMaxTbRt = 0
        ReDim Ape_TbRt(Ape_JAllocTbRt)
        Ape_JAllocTbRtPt = 500
        Ape_JMaxTbRtPt = 0
        ReDim Ape_TbRtPt(Ape_JAllocTbRtPt)

        Apf_JAllocTbRt = 50
        Apf_JMaxTbRt = 0
        ReDim Apf_TbRt(Apf_JAllocTbRt)
        Apf_JAllocTbRtPt = 500
        Apf_JMaxTbRtPt = 0
        ReDim Apf_TbRtPt(Apf_JAllocTbRtPt)

        '--------------

        Angle = Angle_degre_vers_radian(Gl_Pro_Airport_Dir)

        For jrt = 1 To Apa_JMaxTbRt

            My.Application.DoEvents()

            PtrDeb = Apa_TbRt(jrt).PtrDeb
            PtrFin = Apa_TbRt(jrt).PtrFin
            pta = Apa_TbRt(jrt).PtrDescr


            'Rotation du park
            rot = Angle_degre_vers_radian(Gl_TbPark(pta).Rotation)

            pta = Apa_TbRt(jrt).PtrDescr
            Try
                ' The bitmap is opened only to read its pixel width. If it cannot be opened, the
                ' path is logged and this polygon is neither rotated nor cut in this pass.
                Bmp = New Bitmap(Gl_TbPark(pta).Texture.Replace("\", "/"))
            Catch Ex As Exception
                Gl_ErrApiGene = 1
                PrintLine(Gl_NbFicLog, Sys_Lang("Err0005") & " " & Gl_TbPark(pta).Texture)
                GoTo lb_SuiteRecop
            End Try
            Largeur = Bmp.Width
            Resol = Gl_TbPark(pta).Resolution
            ' Ground size is pixel width times Resolution; for example, 512 pixels at 0.5 gives
            ' 256.
            Size = Largeur * Gl_TbPark(pta).Resolution
            Bmp = Nothing
            For JPt = PtrDeb To PtrFin
                'On calcule en vraies coord le point
                Mth_Rotation(rot, Apa_TbRtPt(JPt).X, Apa_TbRtPt(JPt).Y, X, Y)
                Apa_TbRtPt(JPt).X = X
                Apa_TbRtPt(JPt).Y = Y

            Next JPt

            Api_Sp_Decoupe_Polys_Park(jrt, Size, Resol, Largeur)

lb_SuiteRecop:
        Next jrt

        ' The second pass reads Apa_JMaxTbRt again, so it covers whatever polygons are in Apa
        ' after this copy.
        Api_Sp_Recop_Apg_Apa()

        For jrt = 1 To Apa_JMaxTbRt
            PtrDeb = Apa_TbRt(jrt).PtrDeb
            PtrFin = Apa_TbRt(jrt).PtrFin
            JPark = Apa_TbRt(jrt).PtrDescr

            ' The angle undoes the park rotation and applies the airport direction in a single
            ' turn.
            rot = Angle_degre_vers_radian(-Gl_TbPark(JPark).Rotation + Gl_Pro_Airport_Dir)
            For JPt = PtrDeb To PtrFin
                Mth_Rotation(rot, Apa_TbRtPt(JPt).X, Apa_TbRtPt(JPt).Y, X, Y)
                Apa_TbRtPt(JPt).X = X
                Apa_TbRtPt(JPt).Y = Y

            Next JPt

        Next jrt

    End Sub

End Module
