''' <summary>
''' Builds and drives the map editing view. The visible part of the map bitmap is placed, zoomed and
''' scrolled, into Gl_Bitmap_PicMod; curves of the TypeObjet kinds and loaded objects are drawn over
''' it, and the result is shown in Frm.Pic. Points are held in a table and linked into curves
''' through PtrDeb, PtrFin, PtrSuiv and PtrPrec. Three selection tables reuse their freed slots, and
''' mode flags choose what a redraw and the mouse handlers do. Screen and map coordinates convert
''' through PSais_Pix_Pic_Vers_Ref and its inverse, driven by Sais_Echelle_OffsetX/Y and
''' Sais_CoeffZoom, which the centring routines also turn into scroll-bar positions. Every full
''' redraw goes through psais_aff_tout: the map first, then the overlays, then a copy into
''' Gl_Bitmap_PicOr.
''' </summary>
Module PSais
    ''' <summary>
    ''' Gives both scroll bars a reachable range of 0 to 32000, with a page of 2000 and a step of
    ''' 200, then parks them at 0. Maximum is first set to 32000 + LargeChange - 1 using the old
    ''' LargeChange, then shifted by pas - LargeChange, so it ends at 33999 whatever LargeChange was
    ''' before. With LargeChange then 2000, the top reachable value is 33999 - 2000 + 1 = 32000. The
    ''' inhibit flag is held at 1 across these assignments so any handler that checks it can tell
    ''' the changes are programmatic.
    ''' </summary>
    Public Sub PSais_InitInit_Scroll()
        Sais_FlInhibe_Scroll = 1

        Frm.HScroll.Minimum = 0
        Frm.HScroll.Maximum = 32000 + Frm.HScroll.LargeChange - 1
        Dim pas As Short = 2000
        Frm.HScroll.Maximum = Frm.HScroll.Maximum + pas - Frm.HScroll.LargeChange
        Frm.HScroll.LargeChange = pas
        Frm.HScroll.SmallChange = 200

        Frm.VScroll.Minimum = 0
        Frm.VScroll.Maximum = 32000 + Frm.VScroll.LargeChange - 1
        pas = 2000
        Frm.VScroll.Maximum = Frm.VScroll.Maximum + pas - Frm.VScroll.LargeChange
        Frm.VScroll.LargeChange = pas
        Frm.VScroll.SmallChange = 200

        Frm.HScroll.Value = 0
        Frm.VScroll.Value = 0

        Sais_FlInhibe_Scroll = 0
    End Sub

    ''' <summary>
    ''' Empties every curve, point, descriptor and object table by zeroing its Jmax counter and
    ''' reallocating it with ReDim without Preserve, so old contents are dropped. ReDim x(n) gives
    ''' indices 0 to n, and entries are added at Jmax + 1, so the add routines never fill slot 0.
    ''' The Jalloc values are starting capacities that the Sais_Redim helpers enlarge later.
    ''' </summary>
    Public Sub PSais_Init_Tables()
        Sais_JMaxRt = 0
        Sais_JAllocTbRt = 100
        ReDim Sais_TbRt(Sais_JAllocTbRt)

        Sais_JMaxRtPt = 0
        Sais_JAllocTbRtPt = 1000
        ReDim Sais_TbRtPt(Sais_JAllocTbRtPt)

        Sais_Rt_Fl_EnCours = 0
        Sais_RtPt_Fl_EnCours = 0

        ' Curve numbers handed out by PSais_Creat_Piste_Sur_New_Projet start again from 1 after
        ' this reset.
        Sais_RtNr_Max = 0

        Sais_RtPtrEnCours = 0
        Sais_RtPt_Ptr_EnCours = 0

        Gl_Jmax_TbPlaneur = 0
        Gl_Jalloc_TbPlaneur = 5
        ReDim Gl_TbPlaneur(Gl_Jalloc_TbPlaneur)

        Gl_Jmax_TbForet = 0
        Gl_Jalloc_TbForet = 5
        ReDim Gl_TbForet(Gl_Jalloc_TbForet)

        Gl_Jmax_TbPiste = 0
        Gl_Jalloc_TbPiste = 3
        ReDim Gl_TbPiste(Gl_Jalloc_TbPiste)

        Gl_Jmax_TbLigne = 0
        Gl_Jalloc_TbLigne = 20
        ReDim Gl_TbLigne(Gl_Jalloc_TbLigne)

        Gl_Jmax_TbPark = 0
        Gl_Jalloc_TbPark = 20
        ReDim Gl_TbPark(Gl_Jalloc_TbPark)

        Sais_Jmax_TbS_Objet = 0
        Sais_Jalloc_TbS_Objet = 100
        ReDim Sais_TbS_Objet(Sais_Jalloc_TbS_Objet)

        Sais_Jmax_TbObj1 = 0
        Sais_Jalloc_TbObj1 = 100
        ReDim Sais_TbObj1(Sais_Jalloc_TbObj1)

        Sais_Jmax_TbSegAffObj = 0
        ' The segment table starts much larger than the others; Sais_Redim_TbSegAffObj enlarges it
        ' 5000 slots at a time.
        Sais_Jalloc_TbSegAffObj = 100000
        ReDim Sais_TbSegAffObj(Sais_Jalloc_TbSegAffObj)
    End Sub

    ''' <summary>
    ''' Rebuilds the whole view in Gl_Bitmap_PicMod and shows it. The map is placed first, then the
    ''' centre reference is captured, then the overlays are drawn, and only then is PicMod copied
    ''' into Gl_Bitmap_PicOr, so the copy holds the overlays. In route mode (Gl_FlTrtRoutes &lt;&gt;
    ''' 0), curves are drawn with their selection state and every object is drawn unselected. In any
    ''' other mode, curves are drawn plainly and objects show their selection state.
    ''' </summary>
    Public Sub psais_aff_tout()
        Dim Pt As Point
        Dim PicW As Double
        Dim PicH As Double
        Dim rect As Rectangle
        Cursor.Current = Cursors.WaitCursor

        PSais_AdjustBmp_surPic()

        rect = Frm.Pic.ClientRectangle
        ' Sais_old_MilXRef_Pic / Sais_old_MilYRef_Pic are read by PSais_ResizeScroll. They are
        ' taken after the map is placed and before any overlay is drawn.
        PSais_Pix_Pic_Vers_Ref(rect.Width / 2, rect.Height / 2, Sais_old_MilXRef_Pic, Sais_old_MilYRef_Pic)

        If Gl_FlTrtRoutes <> 0 Then
            ' Must run before PSais_Aff_Ttes_Crb, which reads the Sais_ParamCtrl_Ln1_Visible set
            ' here to decide whether rubber-band lines are drawn.
            PSais_RecupParamCtrl()
            PSais_Aff_Ttes_Crb()
            PSais_Aff_Non_Selectionnes_Tous_Objets()
            PSais_Clone_PicMod()
            Frm.Pic.image = Gl_Bitmap_PicMod
        Else
            PSais_Aff_Non_Selectionnees_Ttes_Crb()
            Psais_Aff_Tous_Objets()
            PSais_Clone_PicMod()
            Frm.Pic.image = Gl_Bitmap_PicMod
        End If

        Cursor.Current = Cursors.Default
        Frm.Pic.Focus()

    End Sub

    ''' <summary>
    ''' Replaces Gl_Bitmap_PicOr, released first, with a 24 bpp copy of Gl_Bitmap_PicMod the size of
    ''' Pic's client area, and marks it as matching the current view.
    ''' </summary>
    Public Sub PSais_Clone_PicMod()
        If Gl_Bitmap_PicOr IsNot Nothing Then Gl_Bitmap_PicOr.Dispose()
        Gl_Bitmap_PicOr = Gl_Bitmap_PicMod.Clone(New Rectangle(0, 0, Frm.Pic.ClientRectangle.Width, Frm.Pic.ClientRectangle.Height), Imaging.PixelFormat.Format24bppRgb)
        Gl_blClone_PicMod_Fait = True
    End Sub

    ''' <summary>
    ''' Maps a bitmap reference coordinate to a Pic client pixel, the inverse of
    ''' PSais_Pix_Pic_Vers_Ref. That function is linear with slope 1 / Sais_CoeffZoom, so it is
    ''' enough to take the reference coordinate of the Pic origin and scale the difference by the
    ''' zoom. Example: if pixel (0,0) maps to reference (100, 40) at zoom 2, reference (150, 40)
    ''' lands on pixel (100, 0). The two locals hold the reference coordinate of that origin.
    ''' </summary>
    Public Sub Psais_Pix_Ref_Vers_Pic(ByRef InX As Double, ByRef InY As Double, ByRef OutX As Double, ByRef OutY As Double)
        'Calcule les coordonnees de l'ecran en fonction des coordonnees du Bmp et de la valeur actuelle des scroll.

        Dim old_MilXRef_Pic As Double
        Dim old_MilYRef_Pic As Double

        PSais_Pix_Pic_Vers_Ref(0, 0, old_MilXRef_Pic, old_MilYRef_Pic)

        OutX = (InX - old_MilXRef_Pic) * Sais_CoeffZoom
        OutY = (InY - old_MilYRef_Pic) * Sais_CoeffZoom

    End Sub

    ''' <summary>
    ''' Maps a Pic client pixel to a bitmap reference coordinate. Expanded, OutX = InX /
    ''' Sais_CoeffZoom + Gl_Pro_LargeurBmpIn / 2 - Sais_MilX_Pic / Sais_CoeffZoom -
    ''' Sais_Echelle_OffsetX, and likewise for Y with the height. At the Pic centre (InX =
    ''' Sais_MilX_Pic) this reduces to half the bitmap width minus the offset. An offset of MilX_Bmp
    ''' - P therefore puts reference P at the middle of the view. Sais_CoeffZoom must be nonzero.
    ''' </summary>
    Public Sub PSais_Pix_Pic_Vers_Ref(ByRef InX As Double, ByRef InY As Double, ByRef OutX As Double, ByRef OutY As Double)
        Dim MilX1 As Double
        Dim MilY1 As Double
        Dim MilX2 As Double
        Dim MilY2 As Double
        Dim Hzom As Double
        Dim Lzom As Double

        Dim OffsetYZoom As Double = Sais_Echelle_OffsetY * Sais_CoeffZoom
        Dim OffsetXZoom As Double = Sais_Echelle_OffsetX * Sais_CoeffZoom

        Hzom = Gl_Pro_HauteurBmpIn * Sais_CoeffZoom
        Lzom = Gl_Pro_LargeurBmpIn * Sais_CoeffZoom

        MilX1 = Lzom / 2
        MilY1 = Hzom / 2

        ' Example: a bitmap 1000 wide, a Pic 800 wide (Sais_MilX_Pic 400), zoom 1 and offset 100.
        ' Pixel 0 gives 0 + 500 - 400 - 100 = 0, and pixel 400 gives 400, the reference coordinate
        ' shown mid-view.
        OutX = (InX + MilX1 - Sais_MilX_Pic - OffsetXZoom) / Sais_CoeffZoom
        OutY = (InY + MilY1 - Sais_MilY_Pic - OffsetYZoom) / Sais_CoeffZoom
    End Sub

    ''' <summary>
    ''' Copies the visible part of Gl_Bitmap_Carte into Gl_Bitmap_PicMod, scaled by Sais_CoeffZoom.
    ''' The reference coordinate of the Pic origin gives the first source pixel. When that
    ''' coordinate is negative the map starts inside the view, so the source start is pinned to 0
    ''' and the destination start moves right or down by the same amount times the zoom. The source
    ''' width and height are then cut to what fits in the client area and what is left of the
    ''' bitmap. The destination size is the source size times the zoom.
    ''' </summary>
    Public Sub PSais_AdjustBmp_surPic()
        Dim PosXInPx As Double
        Dim PosYInPx As Double
        Dim PosXinMetre As Double
        Dim PosYinMetre As Double

        Dim clientsizeinpx As Rectangle
        Dim largeurEcran As Double
        Dim hauteurEcran As Double

        Dim CopieClientArea_Xstar As Double
        Dim CopieClientArea_Ystar As Double
        Dim CopieBitmap_Xstar As Double
        Dim CopieBitmap_Ystar As Double
        Dim LdestInpx As Double
        Dim HdestInpx As Double

        Dim LCopieBitmap_Xstar As Integer
        Dim LCopieBitmap_Ystar As Integer
        Dim LCopieBitmap_Lsource As Integer
        Dim LCopieBitmap_Hsource As Integer

        Dim LCopieClientArea_Xstar As Integer
        Dim LCopieClientArea_Ystar As Integer
        Dim LCopieClientArea_LdestInPx As Integer
        Dim LCopieClientArea_HdestInPx As Integer

        PSais_Pix_Pic_Vers_Ref(0, 0, PosXinMetre, PosYinMetre)  ' PosXinMetre = coordonnees metre ref 0, PosYinMetre = coordonnees metre ref 0

        PosXInPx = 0
        PosYInPx = 0
        CopieBitmap_Xstar = PosXinMetre
        CopieBitmap_Ystar = PosYinMetre

        ' Example: if the Pic origin maps to reference x = -50 at zoom 2, the map is drawn from
        ' source column 0 starting at client pixel 100.
        If CopieBitmap_Xstar < 0 Then       'on demarre le deplacement de pt de ref
            PosXInPx = PosXInPx - CopieBitmap_Xstar * Sais_CoeffZoom       'pos de pt de ref en pixel a partir du coin gauche, coord en pixel si pt ref decale a droite
            CopieBitmap_Xstar = 0
        End If

        If CopieBitmap_Ystar < 0 Then       'on demarre le deplacement de pt de ref
            PosYInPx = PosYInPx - CopieBitmap_Ystar * Sais_CoeffZoom       'pos de pt de ref en pixel a partir du coin gauche, coord en pixel si pt ref decale a droite
            CopieBitmap_Ystar = 0
        End If

        ' Both starts become whole pixels here; the bounds tests and the DrawImage source
        ' rectangle below use these rounded values.
        LCopieBitmap_Xstar = CV_Dble_CLng(CopieBitmap_Xstar)      'on simplifie pour consideration ci dessous
        LCopieBitmap_Ystar = CV_Dble_CLng(CopieBitmap_Ystar)
        LCopieClientArea_Xstar = CV_Dble_CLng(PosXInPx)        'on simplifie pour consideration ci dessous
        LCopieClientArea_Ystar = CV_Dble_CLng(PosYInPx)

        ' If the first source pixel lies past the bitmap, or the first destination pixel lies past
        ' the client area, no part of the map is visible. PicMod is then cleared to the Pic
        ' background and nothing more is drawn.
        If LCopieBitmap_Xstar > Gl_Pro_LargeurBmpIn - 1 Then Gl_Graphics_Bitmap_PicMod.Clear(Frm.Pic.BackColor) : Exit Sub
        If LCopieBitmap_Ystar > Gl_Pro_HauteurBmpIn - 1 Then Gl_Graphics_Bitmap_PicMod.Clear(Frm.Pic.BackColor) : Exit Sub
        If LCopieClientArea_Xstar > Frm.Pic.ClientRectangle.Width - 1 Then Gl_Graphics_Bitmap_PicMod.Clear(Frm.Pic.BackColor) : Exit Sub
        If LCopieClientArea_Ystar > Frm.Pic.ClientRectangle.Height - 1 Then Gl_Graphics_Bitmap_PicMod.Clear(Frm.Pic.BackColor) : Exit Sub

        LCopieBitmap_Lsource = Gl_Pro_LargeurBmpIn - LCopieBitmap_Xstar
        ' Example: a bitmap 1000 wide, source start 0, destination start 100, client area 800
        ' wide, zoom 2. Since 1000 * 2 exceeds 800 - 100, the width becomes 700 / 2 = 350 source
        ' pixels, giving a destination width of 700.
        If LCopieBitmap_Lsource * Sais_CoeffZoom > Frm.Pic.ClientRectangle.Width - LCopieClientArea_Xstar Then
            LCopieBitmap_Lsource = (Frm.Pic.ClientRectangle.Width - LCopieClientArea_Xstar) / Sais_CoeffZoom
        End If

        If LCopieBitmap_Lsource + LCopieBitmap_Xstar > Gl_Pro_LargeurBmpIn Then LCopieBitmap_Lsource = Gl_Pro_LargeurBmpIn - LCopieBitmap_Xstar

        LCopieBitmap_Hsource = Gl_Pro_HauteurBmpIn - LCopieBitmap_Ystar
        If LCopieBitmap_Hsource * Sais_CoeffZoom > Frm.Pic.ClientRectangle.Height - LCopieClientArea_Ystar Then
            LCopieBitmap_Hsource = (Frm.Pic.ClientRectangle.Height - LCopieClientArea_Ystar) / Sais_CoeffZoom
        End If

        If LCopieBitmap_Hsource + LCopieBitmap_Ystar > Gl_Pro_HauteurBmpIn Then LCopieBitmap_Hsource = Gl_Pro_HauteurBmpIn - LCopieBitmap_Ystar

        ' Assigning these products to Integer variables rounds them, so at fractional zooms the
        ' destination size can differ by a pixel from the exact scaled size.
        LCopieClientArea_LdestInPx = LCopieBitmap_Lsource * Sais_CoeffZoom
        LCopieClientArea_HdestInPx = LCopieBitmap_Hsource * Sais_CoeffZoom


        ' Clears to the Pic background when the map is hidden or does not cover the whole client
        ' area. A full cover is overwritten by DrawImage anyway.
        If Sais_FlBmp_Aff = 0 Or LCopieClientArea_Xstar <> 0 Or LCopieClientArea_Ystar <> 0 Or LCopieClientArea_LdestInPx < Frm.Pic.ClientRectangle.Width - 1 Or LCopieClientArea_HdestInPx < Frm.Pic.ClientRectangle.Height - 1 Then

            Gl_Graphics_Bitmap_PicMod.Clear(Frm.Pic.BackColor)
        End If


        ' With the map hidden (Sais_FlBmp_Aff = 0), only the clear above is done, leaving a plain
        ' background for the overlays.
        If Sais_FlBmp_Aff = 0 Then Exit Sub

        ' This overload takes a destination rectangle and a pixel source rectangle, so GDI+ scales
        ' the source block to the destination size in a single call.
        Gl_Graphics_Bitmap_PicMod.DrawImage(Gl_Bitmap_Carte, _
            New Rectangle(LCopieClientArea_Xstar, LCopieClientArea_Ystar, LCopieClientArea_LdestInPx, LCopieClientArea_HdestInPx), _
            LCopieBitmap_Xstar, LCopieBitmap_Ystar, LCopieBitmap_Lsource, LCopieBitmap_Hsource, GraphicsUnit.Pixel)

    End Sub


    ''' <summary>
    ''' Shorter name that passes its four arguments unchanged to PSais_Pix_Pic_Vers_Ref.
    ''' </summary>
    Public Sub PSais_PPVR(ByRef InX As Double, ByRef InY As Double, ByRef OutX As Double, ByRef OutY As Double)
        Call PSais_Pix_Pic_Vers_Ref(InX, InY, OutX, OutY)

    End Sub

    ''' <summary>
    ''' Puts the editor in its starting state: the map is visible, the route, object and centring
    ''' mode flags are cleared, and no refresh rectangle is marked as computed.
    ''' </summary>
    Public Sub PSais_Init_Flags()
        Sais_FlBmp_Aff = 1
        PSais_RAZ_FlFonctions()
        Sais_Fl_Rect_calc = False
    End Sub

    ''' <summary>
    ''' Sets the starting view and scroll positions for the loaded map size. The offset is MilX_Bmp
    ''' - MilX_Pic, so reference coordinate Sais_MilX_Pic sits at the view centre; at zoom 1 this
    ''' puts the map's top-left corner on the Pic's top-left corner. Each scroll value is then
    ''' derived from the offset and clamped to the bar's reachable range.
    ''' </summary>
    Public Sub PSais_DebScroll()

        Sais_MilY_Pic = Frm.Pic.ClientRectangle.Height / 2
        Sais_MilX_Pic = Frm.Pic.ClientRectangle.Width / 2

        ' Seeds the centre reference that PSais_ResizeScroll recentres on, until psais_aff_tout
        ' records the reference coordinate of the centre.
        Sais_old_MilYRef_Pic = Sais_MilY_Pic     'coor ecran en px a partir du coin gauche
        Sais_old_MilXRef_Pic = Sais_MilX_Pic

        Sais_MilY_Bmp_Lu = Gl_Pro_HauteurBmpIn / 2
        Sais_MilX_Bmp_Lu = Gl_Pro_LargeurBmpIn / 2

        Sais_Echelle_OffsetY = Sais_MilY_Bmp_Lu - Sais_MilY_Pic         'difference entre le centre ecran et centre bmp, en px deja relative ecran
        Sais_Echelle_OffsetX = Sais_MilX_Bmp_Lu - Sais_MilX_Pic

        Sais_FlInhibe_Scroll = 1

        ' The vertical bar represents offsets from minus to plus the bitmap height, which is twice
        ' the height in all.
        Sais_VScroll_ValMax = Gl_Pro_HauteurBmpIn * 2
        Dim Tmp As Integer

        ' R = Maximum - LargeChange + 1 is the highest value a user can reach. The value is R / 2
        ' for a zero offset and falls as the offset grows. Example with R = 32000 and a bitmap
        ' 1000 high (ValMax 2000): offset 100 gives 16000 - 100 * 32000 / 2000 = 14400, and
        ' offsets of -1000 and +1000 give 32000 and 0.
        Tmp = ((Frm.VScroll.Maximum - Frm.VScroll.LargeChange + 1) / 2) - Sais_Echelle_OffsetY * (Frm.VScroll.Maximum - Frm.VScroll.LargeChange + 1) / Sais_VScroll_ValMax   '1 dim €VALMAX pr la hauteur reelle
        If Tmp < 0 Then Tmp = 0
        If Tmp > Frm.VScroll.Maximum - Frm.VScroll.LargeChange + 1 Then Tmp = Frm.VScroll.Maximum - Frm.VScroll.LargeChange + 1
        Frm.VScroll.Value = Tmp

        Sais_HScroll_ValMax = Gl_Pro_LargeurBmpIn * 2

        Tmp = ((Frm.HScroll.Maximum - Frm.HScroll.LargeChange + 1) / 2) - Sais_Echelle_OffsetX * (Frm.HScroll.Maximum - Frm.HScroll.LargeChange + 1) / Sais_HScroll_ValMax
        If Tmp < 0 Then Tmp = 0
        If Tmp > Frm.HScroll.Maximum - Frm.HScroll.LargeChange + 1 Then Tmp = Frm.HScroll.Maximum - Frm.HScroll.LargeChange + 1
        Frm.HScroll.Value = Tmp

        Sais_FlInhibe_Scroll = 0

    End Sub

    ''' <summary>
    ''' Keeps the same map point in the middle of the view when Pic changes size. The new half sizes
    ''' are stored first. PSais_CalcCenterScreen_Dem then recentres on the centre reference that
    ''' psais_aff_tout recorded, and the stored centre is reset to the new half sizes in pixels. No
    ''' redraw is made here.
    ''' </summary>
    Public Sub PSais_ResizeScroll()
        Sais_MilY_Pic = Frm.Pic.ClientRectangle.Height / 2
        Sais_MilX_Pic = Frm.Pic.ClientRectangle.Width / 2

        Call PSais_CalcCenterScreen_Dem(Sais_old_MilXRef_Pic, Sais_old_MilYRef_Pic)
        Sais_old_MilXRef_Pic = Sais_MilX_Pic
        Sais_old_MilYRef_Pic = Sais_MilY_Pic

    End Sub

    ''' <summary>
    ''' Loads the map image from the path in Gl_Pro_Carte into Gl_Bitmap_Carte. On any exception it
    ''' shows a message built from Sys_Lang("Err0002") and the path, and Gl_Bitmap_Carte keeps its
    ''' previous value. The wait cursor is reset on both paths.
    ''' </summary>
    Public Sub PSais_LoadWPic()

        Cursor.Current = System.Windows.Forms.Cursors.WaitCursor
        Try
            Gl_Bitmap_Carte = New Bitmap(Gl_Pro_Carte)

        Catch ex As Exception
            Dim mes As String
            mes = Sys_Lang("Err0002")
            MsgBox(mes & " " & Gl_Pro_Carte)
            Cursor.Current = Cursors.Default
            Exit Sub
        End Try

        Cursor.Current = Cursors.Default


    End Sub

    ''' <summary>
    ''' Frees the map bitmap's resources, but the variable still refers to the disposed bitmap.
    ''' PSais_LoadWPic has to run before a redraw that draws the map again.
    ''' </summary>
    Public Sub PSais_RAZ_WPic_Kill()
        Gl_Bitmap_Carte.Dispose()
    End Sub


    Public Sub PSais_RazFlSituation()
        'il faut refaire ces flags a chaque modif ctrl ie = cmd de bareau, mais aussi lors
        'des deplct de mouse,scroll RDOC ... car le contexte, l'etat d'attente est perdu
        Sais_FlNewRt = 0
        ' Clears every editing sub-state (new, select, insert, extract, point select), the current
        ' curve and point-mode markers and both click-wait states, and marks the PicOr copy as
        ' stale. The selection tables are not emptied here.
        Sais_FlSelRt = 0
        Sais_FlInsRtPt = 0
        Sais_FlExtrRtPt = 0
        Sais_FlSelRtPt = 0
        Sais_Rt_Fl_EnCours = 0
        Sais_RtPtrEnCours = 0
        Sais_FlAttenteClick = 0
        Sais_FlWaitingDbleClick = 0
        Sais_FlRt_1erExtrFait = 0
        Sais_RtPt_Fl_EnCours = 0
        Gl_blClone_PicMod_Fait = False
    End Sub

    ''' <summary>
    ''' Draws a dash-dot-dot line from the screen position of point Ptr to the mouse position (MX,
    ''' MYY). It draws only when the selection slot of point Ptr_Or has Fl_Ln1_Visible set. The + 1
    ''' turns the zero-based result of pSais_RechIndexPtMult back into a slot number.
    ''' </summary>
    Public Sub PSais_DrawLn1(ByRef Ptr_Or As Integer, ByRef Ptr As Integer, ByRef MX As Double, ByRef MYY As Double)
        Dim JexprTbMult As Integer      'il y a UNE TbMult Pts, on recup l'index ds cette table pour trouver Pt Ortho et ses Ln visibles
        Dim MXPic As Double
        Dim MYPic As Double

        JexprTbMult = PSais_RechIndexPtMult(Ptr_Or)
        If Sais_TbSelPtsMult(JexprTbMult + 1).Fl_Ln1_Visible = 1 Then
            Call Psais_Pix_Ref_Vers_Pic(Sais_TbRtPt(Ptr).X, Sais_TbRtPt(Ptr).Y, MXPic, MYPic)
            ' The pen is shared, so its dash style is changed only for this line and set back to
            ' Solid afterwards; otherwise every later drawing with this pen would come out dashed.
            PenBase_ClrSais_Ln.DashStyle = Drawing2D.DashStyle.DashDotDot
            Gl_Graphics_Bitmap_PicMod.DrawLine(PenBase_ClrSais_Ln, CSng(MXPic), CSng(MYPic), CSng(MX), CSng(MYY))
            PenBase_ClrSais_Ln.DashStyle = Drawing2D.DashStyle.Solid
        End If

    End Sub

    ''' <summary>
    ''' Same as PSais_DrawLn1, but gated by the Fl_Ln2_Visible flag of Ptr_Or's slot.
    ''' </summary>
    Public Sub PSais_DrawLn2(ByRef Ptr_Or As Integer, ByRef Ptr As Integer, ByRef MX As Double, ByRef MYY As Double)
        Dim JexprTbMult As Integer      'il y a UNE TbMult Pts, on recup l'index ds cette table pour trouver Pt Ortho et ses Ln visibles
        Dim MXPic As Double
        Dim MYPic As Double

        JexprTbMult = pSais_RechIndexPtMult(Ptr_Or)
        If Sais_TbSelPtsMult(JexprTbMult + 1).Fl_Ln2_Visible = 1 Then
            Call Psais_Pix_Ref_Vers_Pic(Sais_TbRtPt(Ptr).X, Sais_TbRtPt(Ptr).Y, MXPic, MYPic)
            PenBase_ClrSais_Ln.DashStyle = Drawing2D.DashStyle.DashDotDot
            Gl_Graphics_Bitmap_PicMod.DrawLine(PenBase_ClrSais_Ln, CSng(MXPic), CSng(MYPic), CSng(MX), CSng(MYY))
            PenBase_ClrSais_Ln.DashStyle = Drawing2D.DashStyle.Solid
        End If

    End Sub

    ''' <summary>
    ''' Draws a 10 pixel circle centred on the point of every used selection slot whose circle flag
    ''' is on. Slots freed by PSais_Mod_1RtPt_Mult remain below JMax with Fl_Used = 0 and are
    ''' skipped.
    ''' </summary>
    Public Sub PSais_Aff_CrbPt_Sel()
        Dim iTb As Integer
        Dim MxPic As Double
        Dim myPic As Double


        If Sais_JMaxTbSelPtsMult = 0 Then Exit Sub

        For iTb = 1 To Sais_JMaxTbSelPtsMult
            If Sais_TbSelPtsMult(iTb).Fl_Used = 1 Then
                If Sais_TbSelPtsMult(iTb).Fl_Cercle_Visible = 1 Then
                    Call Psais_Pix_Ref_Vers_Pic(Sais_TbRtPt(Sais_TbSelPtsMult(iTb).Ptr).X, Sais_TbRtPt(Sais_TbSelPtsMult(iTb).Ptr).Y, MxPic, myPic)
                    ' DrawEllipse takes a bounding box, so its corner is placed 5 pixels up and
                    ' left of the point to centre the circle.
                    Gl_Graphics_Bitmap_PicMod.DrawEllipse(PenBase_ClrSais_Cercle, CSng(MxPic - 5), CSng(myPic - 5), 10, 10)
                End If
            End If
        Next iTb
    End Sub

    ''' <summary>
    ''' Marks a one-point curve with three 5 pixel horizontal strokes at y - 2, y and y + 2, forming
    ''' a small hatched square. A point whose screen position falls outside the client area is not
    ''' drawn.
    ''' </summary>
    Public Sub PSais_DrawCrbPt3x3(ByRef Ptr As Integer, ByRef Couleur As Pen)
        Dim MX As Double
        Dim MXin As Integer
        Dim MYd As Double
        Dim MYin As Integer
        Dim RectHeight As Integer
        Dim RectWidth As Integer


        Psais_Pix_Ref_Vers_Pic(Sais_TbRtPt(Ptr).X, Sais_TbRtPt(Ptr).Y, MX, MYd)

        If MX < 0 Then Exit Sub
        If MX > Frm.Pic.ClientRectangle.Width Then Exit Sub
        If MYd < 0 Then Exit Sub
        If MYd > Frm.Pic.ClientRectangle.Height Then Exit Sub

        ' Assigning to Integer rounds the screen position to a whole pixel for the Integer
        ' DrawLine overload.
        MXin = MX : MYin = MYd

        Gl_Graphics_Bitmap_PicMod.DrawLine(Couleur, MXin - 2, MYin - 2, MXin + 2, MYin - 2)
        Gl_Graphics_Bitmap_PicMod.DrawLine(Couleur, MXin - 2, MYin, MXin + 2, MYin)
        Gl_Graphics_Bitmap_PicMod.DrawLine(Couleur, MXin - 2, MYin + 2, MXin + 2, MYin + 2)

    End Sub

    ''' <summary>
    ''' Clears the same sub-mode and click-wait flags as PSais_RazFlSituation, plus
    ''' Sais_ParamCtrl_Ln1_Visible. It leaves Sais_Rt_Fl_EnCours, Sais_RtPtrEnCours and
    ''' Sais_RtPt_Fl_EnCours unchanged.
    ''' </summary>
    Public Sub PSais_RazFlagsDetail()

        Sais_FlNewRt = 0
        Sais_FlSelRt = 0
        Sais_FlInsRtPt = 0
        Sais_FlExtrRtPt = 0
        Sais_FlSelRtPt = 0
        Sais_FlAttenteClick = 0
        Sais_FlWaitingDbleClick = 0
        Sais_FlRt_1erExtrFait = 0
        Sais_ParamCtrl_Ln1_Visible = 0
        Gl_blClone_PicMod_Fait = False

    End Sub

    ''' <summary>
    ''' Clears only the object select and new-object flags; PSais_VideTable_ObjMult empties the
    ''' object selection table separately.
    ''' </summary>
    Public Sub PSais_RAZflagsDetail_Objet()
        Gl_FlSelObjet = 0
        Gl_FlNewObjet = 0

    End Sub

    ''' <summary>
    ''' Draws the segment between points Ptr and PtrSu in screen coordinates. It is skipped only
    ''' when both ends lie beyond the same edge of the client area. A segment that crosses the view
    ''' with both ends outside is still drawn, and GDI+ clips the rest.
    ''' </summary>
    Public Sub PSais_Draw_SegCrb(ByRef Ptr_Crb As Integer, ByRef Ptr As Integer, ByRef PtrSu As Integer, ByRef Clr As Pen)
        Dim Mx As Double
        Dim MxSu As Double
        Dim MYd As Double
        Dim MYSu As Double

        Psais_Pix_Ref_Vers_Pic(Sais_TbRtPt(Ptr).X, Sais_TbRtPt(Ptr).Y, Mx, MYd)
        Psais_Pix_Ref_Vers_Pic(Sais_TbRtPt(PtrSu).X, Sais_TbRtPt(PtrSu).Y, MxSu, MYSu)

        If Mx < 0 And MxSu < 0 Then Exit Sub
        If Mx > Frm.Pic.ClientRectangle.Width And MxSu > Frm.Pic.ClientRectangle.Width Then Exit Sub
        If MYd < 0 And MYSu < 0 Then Exit Sub
        If MYd > Frm.Pic.ClientRectangle.Height And MYSu > Frm.Pic.ClientRectangle.Height Then Exit Sub

        Gl_Graphics_Bitmap_PicMod.DrawLine(Clr, CSng(Mx), CSng(MYd), CSng(MxSu), CSng(MYSu))

    End Sub

    ''' <summary>
    ''' Returns the screen distance from the mouse (MX, MYY) to the foot of its perpendicular on
    ''' segment Ptr-PtrSu, or -1 when that foot lies outside the segment's bounding box. Vertical
    ''' and horizontal segments are handled apart because their slope, or the slope of the
    ''' perpendicular, is infinite. For those two cases the mouse must lie within the segment's
    ''' span, and the distance is the gap along the other axis.
    ''' </summary>
    Public Function PSais_LgPerpSeg(ByRef Ptr As Integer, ByRef PtrSu As Integer, ByRef MX As Double, ByRef MYY As Double) As Double

        Dim Pente As Double     'pente du Seg
        Dim Pente2 As Double    'pente du Seg perpendiculaire au precedent
        Dim Dist As Double      'distance de MX,MY au seg perpendiculaire
        Dim xi As Double        'valeur des coord sur le seg  donnant la condition de LgPerp 
        Dim yi As Double        'condition = etre compris en xmin et xmax 
        Dim xM2 As Double
        Dim yM2 As Double
        Dim XP1 As Double
        Dim yP1 As Double
        Dim XP2 As Double
        Dim yP2 As Double

        Call Psais_Pix_Ref_Vers_Pic(Sais_TbRtPt(Ptr).X, Sais_TbRtPt(Ptr).Y, XP1, yP1)
        Call Psais_Pix_Ref_Vers_Pic(Sais_TbRtPt(PtrSu).X, Sais_TbRtPt(PtrSu).Y, XP2, yP2)

        If XP1 = XP2 Then
            If (MYY < yP1 And MYY < yP2) Or (MYY > yP1 And MYY > yP2) Then
                Dist = -1
            Else
                Dist = Math.Abs(MX - XP1)
            End If
        ElseIf yP1 = yP2 Then
            If (MX < XP1 And MX < XP2) Or (MX > XP1 And MX > XP2) Then

                Dist = -1
            Else
                Dist = Math.Abs(MYY - yP1)
            End If
        Else        'cas general

            ' From here on the code treats the segment as the line y = Pente * x + yM2, so yM2
            ' serves as its intercept.
            Call Mth_CalcPente(XP1, yP1, XP2, yP2, Pente, yM2)

            Pente2 = -(1 / Pente)

            ' xM2 holds the intercept of the perpendicular through the mouse: y = Pente2 * x +
            ' xM2.
            xM2 = MYY - (Pente2 * MX)

            ' Setting the two line equations equal gives the foot's x. Example: segment
            ' (0,0)-(10,10) read as Pente 1 and yM2 0, with the mouse at (0,10). Then Pente2 = -1,
            ' xM2 = 10, xi = (10 - 0) / (1 + 1) = 5 and yi = 5. The distance is Sqrt(25 + 25),
            ' about 7.07.
            xi = (xM2 - yM2) / (Pente - Pente2)

            yi = xi * Pente + yM2

            ' The foot must lie between the endpoints on both axes. A foot beyond either end gives
            ' -1, so a click near the segment's extension does not count.
            If ((xi < XP1 And xi < XP2) Or (xi > XP1 And xi > XP2)) Or ((yi < yP1 And yi < yP2) Or (yi > yP1 And yi > yP2)) Then

                Dist = -1
            Else
                Dist = Math.Sqrt((MX - xi) ^ 2 + (MYY - yi) ^ 2)
            End If
        End If

        PSais_LgPerpSeg = Dist

    End Function


    ''' <summary>
    ''' Returns the mean of the mouse's screen distances to the two endpoints. This equals half the
    ''' segment length when the mouse is on the segment and grows as the mouse moves away. Example:
    ''' endpoints (0,0) and (6,8) with the mouse at (0,0) give (0 + 10) / 2 = 5.
    ''' </summary>
    Public Function PSais_LgMoySeg(ByRef Ptr As Integer, ByRef PtrSu As Integer, ByRef MX As Double, ByRef MYY As Double) As Double

        Dim Dist1 As Double
        Dim Dist2 As Double
        Dim DistMoy As Double
        Dim XP1 As Double
        Dim yP1 As Double
        Dim XP2 As Double
        Dim yP2 As Double

        'on n'obtient rien si seg sans longueur !
        Call Psais_Pix_Ref_Vers_Pic(Sais_TbRtPt(Ptr).X, Sais_TbRtPt(Ptr).Y, XP1, yP1)
        Call Psais_Pix_Ref_Vers_Pic(Sais_TbRtPt(PtrSu).X, Sais_TbRtPt(PtrSu).Y, XP2, yP2)

        Dist1 = Math.Sqrt((MX - XP1) ^ 2 + (MYY - yP1) ^ 2)
        Dist2 = Math.Sqrt((MX - XP2) ^ 2 + (MYY - yP2) ^ 2)
        DistMoy = (Dist1 + Dist2) / 2

        PSais_LgMoySeg = DistMoy

    End Function

    ''' <summary>
    ''' Draws curve Ptr in the selection pen. A curve with no points draws nothing, and a one-point
    ''' curve gets the hatched mark. Otherwise each segment is drawn from PtrDeb along PtrSuiv until
    ''' PtrFin is reached, with no closing segment back to the start, so the links must lead to
    ''' PtrFin. An E_Piste curve also gets a 10 pixel cross at the centre stored in its Gl_TbPiste
    ''' descriptor.
    ''' </summary>
    Public Sub PSais_Aff_1CrbeSel(ByRef Ptr As Integer)
        Dim Ptr1 As Integer
        Dim Ptr2 As Integer

        If Sais_TbRt(Ptr).NbPts = 0 Then Exit Sub

        Dim rtp1 As Integer     'ptr sur debut crbe
        Dim rtp2 As Integer     'ptr a la fin crbe

        rtp1 = Sais_TbRt(Ptr).PtrDeb
        rtp2 = Sais_TbRt(Ptr).PtrFin

        If Sais_TbRt(Ptr).NbPts = 1 Then
            Call PSais_DrawCrbPt3x3(rtp1, PenBase_ClrSais_CrbSel)
            Exit Sub
        End If

        Ptr1 = rtp1                             'le crochet suivant parcourt rtp1-n et ttes les cribl
        Ptr2 = Sais_TbRtPt(Ptr1).PtrSuiv
        Do
            Call PSais_Draw_SegCrb(Ptr, Ptr1, Ptr2, PenBase_ClrSais_CrbSel)
            'la couleur est definie sur la crbe elle meme (au lieu "PenBase_ClrMulti_CrbSel"). la couleur multi est prise en compte dans le trt move
            If Ptr2 = rtp2 Then Exit Do
            Ptr1 = Ptr2
            Ptr2 = Sais_TbRtPt(Ptr1).PtrSuiv
        Loop

        If Sais_TbRt(Ptr).TypeObjet = TypeObjet.E_Piste Then       'si c'est une piste : crbe + milieu

            Dim MilPisteX1 As Double
            Dim MilPisteX2 As Double
            Dim MilPisteY1 As Double
            Dim MilPisteY2 As Double
            Dim XDeb As Double
            Dim XFin As Double
            Dim Ydeb As Double
            Dim Yfin As Double

            MilPisteX1 = Gl_TbPiste(Sais_TbRt(Ptr).PtrDescr).XBmpRefCenter
            MilPisteY1 = Gl_TbPiste(Sais_TbRt(Ptr).PtrDescr).YBmpRefCenter

            Call Psais_Pix_Ref_Vers_Pic(MilPisteX1, MilPisteY1, MilPisteX2, MilPisteY2)
            Gl_Graphics_Bitmap_PicMod.DrawLine(PenBase_ClrSais_CrbSel, CSng(MilPisteX2 - 5), CSng(MilPisteY2), CSng(MilPisteX2 + 5), CSng(MilPisteY2))
            Gl_Graphics_Bitmap_PicMod.DrawLine(PenBase_ClrSais_CrbSel, CSng(MilPisteX2), CSng(MilPisteY2 - 5), CSng(MilPisteX2), CSng(MilPisteY2 + 5))

        End If

    End Sub

    ''' <summary>
    ''' Finishes any pending curve edit. It does nothing while Sais_InhibitMove_Termine is 0 or no
    ''' curve edit is in progress. A curve that was just started (Sais_FlNewRt = 1) only has that
    ''' flag cleared. Otherwise the point selection table is emptied and the detail flags are
    ''' cleared through PSais_RazFlagsDetail.
    ''' </summary>
    Public Sub PSais_FinSituation()
        Dim ptr As Integer
        Dim JSu As Integer
        Dim MX As Double
        Dim MY As Double

        Dim RectHeight As Integer
        Dim RectWidth As Integer

        'permet de tout finaliser ce qui n'a pas ete fait ds les cas d'error stoch
        If Sais_InhibitMove_Termine = 0 Then Exit Sub

        If Sais_FlNewRt = 1 Then       'si la nlle crbe vient juste d'etre ini ; ca
            'evite un apel a cette partie ou on initialise une nouvelle crbe puis on l'efface !
            Sais_FlNewRt = 0
            Exit Sub
        End If

        If Sais_Rt_Fl_EnCours = 0 Then Exit Sub

        Call PSais_VideTable_RtPtMult()

        Call PSais_RazFlagsDetail()

    End Sub

    ''' <summary>
    ''' Sets Sais_ParamCtrl_Ln1_Visible to 1 when any used point slot has Ln1 or Ln2 visible, and to
    ''' 0 otherwise, including when the table is empty.
    ''' </summary>
    Public Sub PSais_RecupParamCtrl()
        Dim JTb As Integer
        Sais_ParamCtrl_Ln1_Visible = 0
        If Sais_JMaxTbSelPtsMult = 0 Then Exit Sub
        For JTb = 1 To Sais_JMaxTbSelPtsMult
            If Sais_TbSelPtsMult(JTb).Fl_Used = 1 Then
                If Sais_TbSelPtsMult(JTb).Fl_Ln1_Visible = 1 Then Sais_ParamCtrl_Ln1_Visible = 1
                If Sais_TbSelPtsMult(JTb).Fl_Ln2_Visible = 1 Then Sais_ParamCtrl_Ln1_Visible = 1
            End If
        Next JTb

    End Sub

    ''' <summary>
    ''' Draws each curve in the pen of its type. While a curve edit is in progress and rubber-band
    ''' lines are wanted, PSais_Aff_MovePt runs inside the loop; it takes no curve argument, so it
    ''' draws the same lines on every pass. Selection circles and then the selected curves in the
    ''' selection pen are drawn after the loop, so they lie on top of the plain drawing.
    ''' </summary>
    Public Sub PSais_Aff_Ttes_Crb()
        'affiche toutes les crbes et tous leurs pts
        Dim Ptr As Integer
        Dim JSu As Integer
        Dim MX As Double
        Dim MY As Double


        If Sais_JMaxRt = 0 Then Exit Sub

        For Ptr = 1 To Sais_JMaxRt
            Call PSais_Aff_CrbNonTraite(Ptr)
            If Sais_Rt_Fl_EnCours Then      'deplct possibles dans le cas ou on bouge  ici la crbe
                If Sais_ParamCtrl_Ln1_Visible = 1 Then Call PSais_Aff_MovePt()          'qq soit le choix Crbe ou Pt
            End If
        Next Ptr
        Call PSais_Aff_CrbPt_Sel()      'on mets AFTER la boucle buclant sur tte les crbes car if Sais_RtNonSel pour le PtGr qui
        If Sais_Rt_Fl_EnCours = 1 Then Call PSais_Aff_Ttes_Crbes_Sel()
    End Sub

    ''' <summary>
    ''' Draws every object, passing True (red pen) for those found in the object selection table and
    ''' False (white pen) for the rest.
    ''' </summary>
    Public Sub Psais_Aff_Tous_Objets()
        Dim iTb As Integer
        Dim IdxMult As Integer

        If Sais_Jmax_TbS_Objet = 0 Then Exit Sub

        For iTb = 1 To Sais_Jmax_TbS_Objet
            IdxMult = PSais_RechIndiceObjMult(iTb)
            If IdxMult = -1 Then
                PSais_Aff_1Obj(iTb, False)
            Else
                PSais_Aff_1Obj(iTb, True)
            End If

        Next iTb
    End Sub

    ''' <summary>
    ''' Outside route mode, draws every curve in its type pen and ignores the curve and point
    ''' selection tables.
    ''' </summary>
    Public Sub PSais_Aff_Non_Selectionnees_Ttes_Crb()
        'affiche toutes les crbes et tous leurs pts NON SELECTIONNES

        Dim Ptr As Integer

        If Sais_JMaxRt = 0 Then Exit Sub

        For Ptr = 1 To Sais_JMaxRt
            Call PSais_Aff_CrbNonTraite(Ptr)
        Next Ptr

    End Sub

    ''' <summary>
    ''' Draws every object in the unselected white pen; this is used in route mode, where object
    ''' selection is not shown.
    ''' </summary>
    Public Sub PSais_Aff_Non_Selectionnes_Tous_Objets()
        Dim iTb As Integer
        Dim Slctd As Boolean

        If Sais_Jmax_TbS_Objet = 0 Then Exit Sub

        For iTb = 1 To Sais_Jmax_TbS_Objet
            Slctd = False
            Call PSais_Aff_1Obj(iTb, Slctd)
        Next iTb

    End Sub


    ''' <summary>
    ''' Same walk as PSais_Aff_1CrbeSel, but drawn in the pen of the curve's type. The shared
    ''' PenBase_ClrSais_CrbNonSel is reassigned before drawing each curve, so after a pass it holds
    ''' the pen of the last curve that had points.
    ''' </summary>
    Public Sub PSais_Aff_CrbNonTraite(ByRef Ptr As Integer)
        Dim Ptr1 As Integer
        Dim Ptr2 As Integer

        If Sais_TbRt(Ptr).NbPts = 0 Then Exit Sub

        PenBase_ClrSais_CrbNonSel = PSais_PenColour_Crbe(Ptr)

        Dim rtp1 As Integer     'ptr sur debut crbe
        Dim rtp2 As Integer     'ptr a la fin crbe

        rtp1 = Sais_TbRt(Ptr).PtrDeb
        rtp2 = Sais_TbRt(Ptr).PtrFin

        If Sais_TbRt(Ptr).NbPts = 1 Then
            Call PSais_DrawCrbPt3x3(rtp1, PenBase_ClrSais_CrbNonSel)
            Exit Sub
        End If

        Ptr1 = rtp1                             'le crochet suivant parcourt rtp1-n et ttes les cribl
        Ptr2 = Sais_TbRtPt(Ptr1).PtrSuiv
        Do
            Call PSais_Draw_SegCrb(Ptr, Ptr1, Ptr2, PenBase_ClrSais_CrbNonSel)
            If Ptr2 = rtp2 Then Exit Do
            Ptr1 = Ptr2
            Ptr2 = Sais_TbRtPt(Ptr1).PtrSuiv
        Loop

        If Sais_TbRt(Ptr).TypeObjet = TypeObjet.E_Piste Then       'si c'est une piste : crbe + milieu

            Dim MilPisteX1 As Double
            Dim MilPisteX2 As Double
            Dim MilPisteY1 As Double
            Dim MilPisteY2 As Double

            MilPisteX1 = Gl_TbPiste(Sais_TbRt(Ptr).PtrDescr).XBmpRefCenter
            MilPisteY1 = Gl_TbPiste(Sais_TbRt(Ptr).PtrDescr).YBmpRefCenter
            Call Psais_Pix_Ref_Vers_Pic(MilPisteX1, MilPisteY1, MilPisteX2, MilPisteY2)
            Gl_Graphics_Bitmap_PicMod.DrawLine(PenBase_ClrSais_CrbNonSel, CSng(MilPisteX2 - 5), CSng(MilPisteY2), CSng(MilPisteX2 + 5), CSng(MilPisteY2))
            Gl_Graphics_Bitmap_PicMod.DrawLine(PenBase_ClrSais_CrbNonSel, CSng(MilPisteX2), CSng(MilPisteY2 - 5), CSng(MilPisteX2), CSng(MilPisteY2 + 5))

        End If

    End Sub

    ''' <summary>
    ''' Picks the drawing pen from TypeObjet. E_Objet and any type not listed keep PenObjet; each
    ''' other listed type gets its own pen.
    ''' </summary>
    Public Function PSais_PenColour_Crbe(ByRef Ptr As Integer) As Pen

        PSais_PenColour_Crbe = PenObjet

        If Sais_TbRt(Ptr).TypeObjet = TypeObjet.E_Objet Then Exit Function
        If Sais_TbRt(Ptr).TypeObjet = TypeObjet.E_Piste Then PSais_PenColour_Crbe = PenPiste
        If Sais_TbRt(Ptr).TypeObjet = TypeObjet.E_Park Then PSais_PenColour_Crbe = PenPark
        If Sais_TbRt(Ptr).TypeObjet = TypeObjet.E_Ligne Then PSais_PenColour_Crbe = PenLigne
        If Sais_TbRt(Ptr).TypeObjet = TypeObjet.E_Planeur Then PSais_PenColour_Crbe = PenPlaneur
        If Sais_TbRt(Ptr).TypeObjet = TypeObjet.E_Foret Then PSais_PenColour_Crbe = PenForet
        If Sais_TbRt(Ptr).TypeObjet = TypeObjet.E_TextureSol Then PSais_PenColour_Crbe = PenTextureSol

    End Function

    Public Sub PSais_CalcCenterScreen_Pt(ByRef PtrPt As Integer)
        'centre l'image sur le Pt surClick de ref ie Crbe ou pt ; NE PAS APPELER avant refresh bmp !

        Sais_Echelle_OffsetY = Sais_MilY_Bmp_Lu - Sais_TbRtPt(PtrPt).Y
        ' The offset MilY_Bmp - point Y makes PSais_Pix_Pic_Vers_Ref map the view centre to the
        ' point. The scroll values are recomputed from it with the formula PSais_DebScroll uses,
        ' and negative results are raised to 0.
        Sais_Echelle_OffsetX = Sais_MilX_Bmp_Lu - Sais_TbRtPt(PtrPt).X

        Sais_FlInhibe_Scroll = 1

        Dim Tmp As Integer
        Tmp = ((Frm.VScroll.Maximum - Frm.VScroll.LargeChange + 1) / 2) - Sais_Echelle_OffsetY * (Frm.VScroll.Maximum - Frm.VScroll.LargeChange + 1) / Sais_VScroll_ValMax   '1 dim €VALMAX pr la hauteur reelle
        If Tmp < 0 Then Tmp = 0
        Frm.VScroll.Value = Tmp

        Tmp = ((Frm.HScroll.Maximum - Frm.HScroll.LargeChange + 1) / 2) - Sais_Echelle_OffsetX * (Frm.HScroll.Maximum - Frm.HScroll.LargeChange + 1) / Sais_HScroll_ValMax
        If Tmp < 0 Then Tmp = 0
        Frm.HScroll.Value = Tmp

        Sais_FlInhibe_Scroll = 0

    End Sub

    ''' <summary>
    ''' Same as PSais_CalcCenterScreen_Pt, but centres on an object's bitmap position (PosXBmp,
    ''' PosYBmp) instead of a curve point.
    ''' </summary>
    Public Sub PSais_CalcCenterScreen_Obj(ByRef PtrObj As Integer)
        Sais_Echelle_OffsetY = Sais_MilY_Bmp_Lu - Sais_TbS_Objet(PtrObj).PosYBmp
        Sais_Echelle_OffsetX = Sais_MilX_Bmp_Lu - Sais_TbS_Objet(PtrObj).PosXBmp

        Sais_FlInhibe_Scroll = 1

        Dim Tmp As Integer
        Tmp = ((Frm.VScroll.Maximum - Frm.VScroll.LargeChange + 1) / 2) - Sais_Echelle_OffsetY * (Frm.VScroll.Maximum - Frm.VScroll.LargeChange + 1) / Sais_VScroll_ValMax   '1 dim €VALMAX pr la hauteur reelle
        If Tmp < 0 Then Tmp = 0
        Frm.VScroll.Value = Tmp

        Tmp = ((Frm.HScroll.Maximum - Frm.HScroll.LargeChange + 1) / 2) - Sais_Echelle_OffsetX * (Frm.HScroll.Maximum - Frm.HScroll.LargeChange + 1) / Sais_HScroll_ValMax
        If Tmp < 0 Then Tmp = 0
        Frm.HScroll.Value = Tmp

        Sais_FlInhibe_Scroll = 0

    End Sub

    ''' <summary>
    ''' Full reset: the map bitmap is disposed, the editing state is cleared and all three selection
    ''' tables are emptied. The map must be reloaded before it can be shown again.
    ''' </summary>
    Public Sub pSais_Reinit_AllSituations()
        Call PSais_RAZ_WPic_Kill()                                  'destruction WPic
        Call PSais_Reinit_Sur_Change_Cmd()                           'bascule les flags des cmds 
        Call PSais_Vide_TablesMult()
    End Sub

    ''' <summary>
    ''' Returns the toolbar to its idle layout, in which the route-entry button is the only route
    ''' button left enabled, and clears every mode flag. The Pcmd_ handlers call it first and then
    ''' enable their own mode's buttons.
    ''' </summary>
    Public Sub PSais_PreInit_Saisie_Buttons_Flags()

        Frm.Cmd_Saisie_Routes.Enabled = True
        Frm.Cmd_Sel_Route.Enabled = False
        Frm.Cmd_New_Route.Enabled = False
        Frm.Cmd_Ins_Pt_Route.Enabled = False
        Frm.Cmd_CpeLig.Enabled = False
        Frm.Cmd_DupLig.Enabled = False
        Frm.Cmd_Sel_Pt_Route.Enabled = False
        Frm.Cmd_Extr_Pt_Route.Enabled = False
        Frm.Cmd_Sup_Route_Ou_Pt.Enabled = False
        Frm.Cmd_Tabul.Enabled = False
        Frm.Cmd_Centre_Bmp.Enabled = False

        Call PSais_RAZ_FlFonctions()                                'bascule les flags des cmds 

    End Sub

    ''' <summary>
    ''' Forwards to PSais_Reinit_Sur_Change_Cmd_Routes.
    ''' </summary>
    Public Sub PSais_Reinit_Sur_Change_Cmd()
        Call PSais_Reinit_Sur_Change_Cmd_Routes()

    End Sub

    ''' <summary>
    ''' In route mode, any pending curve edit is finished and all selections are dropped before the
    ''' state flags are cleared. In other modes only the flags are cleared.
    ''' </summary>
    Public Sub PSais_Reinit_Sur_Change_Cmd_Routes()


        Dim sta As Short

        'si gl_fltrtroutes etait valide : 
        '1. y'a pas forcement une crbe on cours de creation 
        'ca force l'arret
        '2. y'a pas forcement des crbes de selectionnees
        'ca force la deselection

        If Gl_FlTrtroutes = 1 Then
            Call PSais_FinSituation()
            Call PSais_Vide_TablesMult()       'ca deselect auto
        End If

        Call PSais_RazFlSituation()

    End Sub

    ''' <summary>
    ''' Clears the three mode flags. Because psais_aff_tout tests Gl_FlTrtRoutes, the next redraw
    ''' after this call takes the plain-curve branch.
    ''' </summary>
    Public Sub PSais_RAZ_FlFonctions()

        Gl_FlTrtCentreBmp = 0
        Gl_FlTrtRoutes = 0
        Gl_FlTrtObjets = 0

    End Sub

    ''' <summary>
    ''' Centres the view on the reference coordinate (PicX, PicY) as PSais_CalcCenterScreen_Pt does
    ''' for a point; here the scroll value is also capped at the bar's Maximum.
    ''' </summary>
    Public Sub PSais_CalcCenterScreen_Dem(ByRef PicX As Double, ByRef PicY As Double)

        Sais_Echelle_OffsetY = Sais_MilY_Bmp_Lu - PicY
        Sais_Echelle_OffsetX = Sais_MilX_Bmp_Lu - PicX

        Sais_FlInhibe_Scroll = 1

        Dim Tmp As Integer
        Tmp = ((Frm.VScroll.Maximum - Frm.VScroll.LargeChange + 1) / 2) - Sais_Echelle_OffsetY * (Frm.VScroll.Maximum - Frm.VScroll.LargeChange + 1) / Sais_VScroll_ValMax   '1 dim €VALMAX pr la hauteur reelle
        If Tmp < 0 Then Tmp = 0
        If Tmp > Frm.VScroll.Maximum Then Tmp = Frm.VScroll.Maximum
        Frm.VScroll.Value = Tmp

        Tmp = ((Frm.HScroll.Maximum - Frm.HScroll.LargeChange + 1) / 2) - Sais_Echelle_OffsetX * (Frm.HScroll.Maximum - Frm.HScroll.LargeChange + 1) / Sais_HScroll_ValMax
        If Tmp < 0 Then Tmp = 0
        If Tmp > Frm.HScroll.Maximum Then Tmp = Frm.HScroll.Maximum
        Frm.HScroll.Value = Tmp

        Sais_FlInhibe_Scroll = 0

    End Sub

    ''' <summary>
    ''' Creates the three selection tables empty, each with capacity 10. Each array is sized Alloc +
    ''' 1 (indices 0 to 11), the same margin the Add routines keep when they enlarge it. JMax is the
    ''' highest slot ever used since the last emptying, and JNb counts the slots with Fl_Used = 1.
    ''' </summary>
    Public Sub PSais_Init_TablesMult()


        Sais_JAllocTbSelLigMult = 10
        Sais_JMaxTbSelLigMult = 0
        Sais_JNbTbSelLigMult = 0
        ReDim Sais_TbSelLigMult(Sais_JAllocTbSelLigMult + 1)

        Sais_JAllocTbSelPtsMult = 10
        Sais_JMaxTbSelPtsMult = 0
        Sais_JNbTbSelPtsMult = 0
        ReDim Sais_TbSelPtsMult(Sais_JAllocTbSelPtsMult + 1)

        Sais_JAllocTbSelObjMult = 10
        Sais_JMaxTbSelObjMult = 0
        Sais_JNbTbSelObjMult = 0
        ReDim Sais_TbSelObjMult(Sais_JAllocTbSelObjMult + 1)

    End Sub

    ''' <summary>
    ''' Empties the point, curve and object selection tables, which also clears the point, curve and
    ''' object in-progress flags.
    ''' </summary>
    Public Sub PSais_Vide_TablesMult()
        Call PSais_VideTable_RtPtMult()
        Call PSais_VideTable_RtMult()
        Call PSais_VideTable_ObjMult()
    End Sub

    ''' <summary>
    ''' Records curve jRT as selected. When JNb differs from JMax, a freed slot exists below JMax
    ''' and the first such slot is reused. Otherwise a slot is appended at JMax + 1, and the array
    ''' grows by 10 first if JMax has reached the capacity. jRT is not checked against existing
    ''' entries, so a second call gives it a second slot.
    ''' </summary>
    Public Sub PSais_AddRtMult(ByRef jRT As Integer)
        Dim iTb As Integer


        If Sais_JMaxTbSelLigMult Then
            If Sais_JNbTbSelLigMult <> Sais_JMaxTbSelLigMult Then
                For iTb = 1 To Sais_JMaxTbSelLigMult
                    If Sais_TbSelLigMult(iTb).Fl_Used = 0 Then
                        Sais_TbSelLigMult(iTb).Fl_Used = 1
                        Sais_TbSelLigMult(iTb).Ptr = jRT
                        Sais_JNbTbSelLigMult = Sais_JNbTbSelLigMult + 1
                        Exit Sub
                    End If
                Next iTb
            End If
        End If

        ' Example: capacity 10 with slots 1 to 10 all used. The capacity becomes 20, the array
        ' runs 0 to 21, and jRT goes into slot 11.
        If Sais_JMaxTbSelLigMult = Sais_JAllocTbSelLigMult Then
            Sais_JAllocTbSelLigMult = Sais_JAllocTbSelLigMult + 10
            ReDim Preserve Sais_TbSelLigMult(Sais_JAllocTbSelLigMult + 1)
        End If

        Sais_JMaxTbSelLigMult = Sais_JMaxTbSelLigMult + 1
        Sais_JNbTbSelLigMult = Sais_JNbTbSelLigMult + 1
        Sais_TbSelLigMult(Sais_JMaxTbSelLigMult).Fl_Used = 1
        Sais_TbSelLigMult(Sais_JMaxTbSelLigMult).Ptr = jRT
    End Sub

    ''' <summary>
    ''' Same slot reuse and growth as PSais_AddRtMult, applied to object indexes.
    ''' </summary>
    Public Sub PSais_AddObjMult(ByRef Jobj As Integer)
        Dim iTb As Integer

        If Sais_JMaxTbSelObjMult Then
            If Sais_JNbTbSelObjMult <> Sais_JMaxTbSelObjMult Then
                For iTb = 1 To Sais_JMaxTbSelObjMult
                    If Sais_TbSelObjMult(iTb).Fl_Used = 0 Then
                        Sais_TbSelObjMult(iTb).Fl_Used = 1
                        Sais_TbSelObjMult(iTb).Ptr = Jobj
                        Sais_JNbTbSelObjMult = Sais_JNbTbSelObjMult + 1
                        Exit Sub
                    End If
                Next iTb
            End If
        End If

        If Sais_JMaxTbSelObjMult = Sais_JAllocTbSelObjMult Then
            Sais_JAllocTbSelObjMult = Sais_JAllocTbSelObjMult + 10
            ReDim Preserve Sais_TbSelObjMult(Sais_JAllocTbSelObjMult + 1)
        End If

        Sais_JMaxTbSelObjMult = Sais_JMaxTbSelObjMult + 1
        Sais_JNbTbSelObjMult = Sais_JNbTbSelObjMult + 1
        Sais_TbSelObjMult(Sais_JMaxTbSelObjMult).Fl_Used = 1
        Sais_TbSelObjMult(Sais_JMaxTbSelObjMult).Ptr = Jobj
    End Sub


    ''' <summary>
    ''' Same slot reuse and growth as PSais_AddRtMult, applied to point indexes. Every new or reused
    ''' slot gets its circle shown and both rubber-band lines hidden.
    ''' </summary>
    Public Sub pSais_AddRtPtMult(ByRef PtrPt As Integer)
        Dim iTb As Integer

        If Sais_JMaxTbSelPtsMult Then
            If Sais_JNbTbSelPtsMult <> Sais_JMaxTbSelPtsMult Then
                For iTb = 1 To Sais_JMaxTbSelPtsMult
                    If Sais_TbSelPtsMult(iTb).Fl_Used = 0 Then
                        Sais_TbSelPtsMult(iTb).Fl_Used = 1
                        Sais_TbSelPtsMult(iTb).Ptr = PtrPt
                        Sais_TbSelPtsMult(iTb).Fl_Cercle_Visible = 1
                        Sais_TbSelPtsMult(iTb).Fl_Ln1_Visible = 0           'on ne trace la Ln1/2 qd on a une crbe en cours, ie deplct !
                        Sais_TbSelPtsMult(iTb).Fl_Ln2_Visible = 0
                        Sais_JNbTbSelPtsMult = Sais_JNbTbSelPtsMult + 1
                        Exit Sub
                    End If
                Next iTb
            End If
        End If

        If Sais_JMaxTbSelPtsMult = Sais_JAllocTbSelPtsMult Then
            Sais_JAllocTbSelPtsMult = Sais_JAllocTbSelPtsMult + 10
            ReDim Preserve Sais_TbSelPtsMult(Sais_JAllocTbSelPtsMult + 1)
        End If

        Sais_JMaxTbSelPtsMult = Sais_JMaxTbSelPtsMult + 1
        Sais_JNbTbSelPtsMult = Sais_JNbTbSelPtsMult + 1
        Sais_TbSelPtsMult(Sais_JMaxTbSelPtsMult).Fl_Used = 1
        Sais_TbSelPtsMult(Sais_JMaxTbSelPtsMult).Ptr = PtrPt

        Sais_TbSelPtsMult(Sais_JMaxTbSelPtsMult).Fl_Ln1_Visible = 0
        Sais_TbSelPtsMult(Sais_JMaxTbSelPtsMult).Fl_Ln2_Visible = 0
        Sais_TbSelPtsMult(Sais_JMaxTbSelPtsMult).Fl_Cercle_Visible = 1
    End Sub

    ''' <summary>
    ''' Returns the zero-based position (slot - 1) of the first used slot that holds point PtrPt. A
    ''' point that is not found also gives 0, the same as slot 1, so callers that add 1 read slot 1
    ''' in both cases. By contrast, PSais_RechIndiceRtMult and PSais_RechIndiceObjMult return the
    ''' one-based slot or -1.
    ''' </summary>
    Public Function pSais_RechIndexPtMult(ByRef PtrPt As Integer) As Short
        Dim iTb As Integer

        pSais_RechIndexPtMult = 0
        If Sais_JNbTbSelPtsMult Then
            For iTb = 1 To Sais_JMaxTbSelPtsMult
                If Sais_TbSelPtsMult(iTb).Fl_Used = 1 Then
                    If Sais_TbSelPtsMult(iTb).Ptr = PtrPt Then
                        pSais_RechIndexPtMult = iTb - 1
                        Exit Function
                    End If
                End If
            Next iTb
        End If

        pSais_RechIndexPtMult = 0
    End Function
    ''' <summary>
    ''' Sets the used and circle flags of the first slot whose Ptr is PtrPt, in use or not, and
    ''' keeps JNb in step. Freeing a used slot lowers JNb; at 0 it also clears Sais_FlSelRtPt and
    ''' Sais_RtPt_Fl_EnCours. Using a free slot raises JNb, sets Sais_FlSelRtPt to 0 and sets
    ''' Sais_RtPt_Fl_EnCours to 1.
    ''' </summary>
    Public Sub PSais_Mod_1RtPt_Mult(ByRef PtrPt As Integer, ByRef Fl_Used As Byte, ByRef Fl_Cercle_Visible As Byte)

        Dim iTb As Integer

        If Sais_JMaxTbSelPtsMult = 0 Then Exit Sub

        For iTb = 1 To Sais_JMaxTbSelPtsMult
            If Sais_TbSelPtsMult(iTb).Ptr = PtrPt Then
                If Fl_Used = 0 Then                       'c'est frequent, ttes les ln PtOr sont appelees meme si fl_Used=0 -> je gere ici
                    If Sais_TbSelPtsMult(iTb).Fl_Used = 1 Then
                        Sais_JNbTbSelPtsMult = Sais_JNbTbSelPtsMult - 1
                        If Sais_JNbTbSelPtsMult = 0 Then
                            Sais_FlSelRtPt = 0
                            Sais_RtPt_Fl_EnCours = 0
                        End If
                    End If
                Else            'c'est frequent, ttes les ln PtOr sont appelees meme si fl_Used=0 -> je gere ici
                    If Sais_TbSelPtsMult(iTb).Fl_Used = 0 Then
                        Sais_JNbTbSelPtsMult = Sais_JNbTbSelPtsMult + 1
                        Sais_FlSelRtPt = 0
                        Sais_RtPt_Fl_EnCours = 1
                    End If
                End If
                ' Ptr is zeroed only when the slot is freed, so a later search by the old point no
                ' longer finds this slot.
                If Fl_Used = 0 Then Sais_TbSelPtsMult(iTb).Ptr = 0
                Sais_TbSelPtsMult(iTb).Fl_Used = Fl_Used
                Sais_TbSelPtsMult(iTb).Fl_Cercle_Visible = Fl_Cercle_Visible                         'on doit traiter ttes les Tb comme sur IdxSel
                Exit Sub
            End If
        Next iTb

    End Sub

    ''' <summary>
    ''' Resets every slot up to JMax and both counters, keeps the array's size, and clears the point
    ''' in-progress flag.
    ''' </summary>
    Public Sub PSais_VideTable_RtPtMult()
        Dim iTb As Integer

        If Sais_JMaxTbSelPtsMult Then
            For iTb = 1 To Sais_JMaxTbSelPtsMult
                Sais_TbSelPtsMult(iTb).Ptr = 0
                Sais_TbSelPtsMult(iTb).Fl_Used = 0
                Sais_TbSelPtsMult(iTb).Fl_Cercle_Visible = 0
                Sais_TbSelPtsMult(iTb).Fl_Ln1_Visible = 0
                Sais_TbSelPtsMult(iTb).Fl_Ln2_Visible = 0
            Next iTb

        End If

        Sais_JNbTbSelPtsMult = 0
        Sais_JMaxTbSelPtsMult = 0
        Sais_RtPt_Fl_EnCours = 0
    End Sub

    ''' <summary>
    ''' Sets both rubber-band flags on the first slot whose Ptr is PtrPt, in use or not; nothing
    ''' changes when no slot matches.
    ''' </summary>
    Public Sub PSais_Mod_1RtPt_Mult_Ln(ByRef PtrPt As Integer, ByRef Fl_Ln1_Visible As Byte, ByRef Fl_Ln2_Visible As Byte)
        Dim iTb As Integer

        If Sais_JMaxTbSelPtsMult = 0 Then Exit Sub

        For iTb = 1 To Sais_JMaxTbSelPtsMult
            If Sais_TbSelPtsMult(iTb).Ptr = PtrPt Then
                Sais_TbSelPtsMult(iTb).Fl_Ln1_Visible = Fl_Ln1_Visible
                Sais_TbSelPtsMult(iTb).Fl_Ln2_Visible = Fl_Ln2_Visible

                Exit Sub
            End If
        Next iTb

    End Sub


    ''' <summary>
    ''' Resets the curve slots and counters and clears Sais_Rt_Fl_EnCours; the array keeps its size.
    ''' </summary>
    Public Sub PSais_VideTable_RtMult()
        Dim iTb As Integer

        If Sais_JMaxTbSelLigMult Then
            For iTb = 1 To Sais_JMaxTbSelLigMult
                Sais_TbSelLigMult(iTb).Ptr = 0
                Sais_TbSelLigMult(iTb).Fl_Used = 0
            Next iTb

        End If

        Sais_JNbTbSelLigMult = 0
        Sais_JMaxTbSelLigMult = 0
        Sais_Rt_Fl_EnCours = 0  'ajt 1506 pr l'activ et le deplct en cours des objet au deplct torche du modele
    End Sub

    ''' <summary>
    ''' Resets the object slots and counters and clears Gl_Obj_Fl_Encours; the array keeps its size.
    ''' </summary>
    Public Sub PSais_VideTable_ObjMult()
        Dim iTb As Integer

        If Sais_JMaxTbSelObjMult Then
            For iTb = 1 To Sais_JMaxTbSelObjMult
                Sais_TbSelObjMult(iTb).Ptr = 0
                Sais_TbSelObjMult(iTb).Fl_Used = 0
            Next iTb
        End If

        Sais_JNbTbSelObjMult = 0
        Sais_JMaxTbSelObjMult = 0
        Gl_Obj_Fl_Encours = 0  'ajt 1506 pr l'activ et le deplct en cours des objet au deplct torche du modele
    End Sub


    ''' <summary>
    ''' Only used slots are scanned, so a matched slot always has Fl_Used = 1. A call with Fl_Used =
    ''' 0 frees it: JNb drops and Ptr is zeroed. When JNb reaches 0, the state returns to waiting
    ''' for a curve click (Sais_FlSelRt = 1, Sais_FlWaitingDbleClick = 1, no curve in progress). A
    ''' call with Fl_Used = 1 finds nothing to change, and a jRT not in the table changes nothing.
    ''' </summary>
    Public Sub PSais_Mod_1Rt_Mult(ByRef jRT As Integer, ByRef Fl_Used As Byte)

        Dim iTb As Integer

        If Sais_JMaxTbSelLigMult = 0 Then Exit Sub

        For iTb = 1 To Sais_JMaxTbSelLigMult
            If Sais_TbSelLigMult(iTb).Fl_Used = 1 Then
                If Sais_TbSelLigMult(iTb).Ptr = jRT Then
                    If Sais_TbSelLigMult(iTb).Fl_Used <> Fl_Used Then
                        If Fl_Used = 1 Then
                            Sais_JNbTbSelLigMult = Sais_JNbTbSelLigMult + 1
                            Sais_FlSelRt = 0
                            Sais_Rt_Fl_EnCours = 1
                            Sais_FlWaitingDbleClick = 0
                        Else
                            Sais_JNbTbSelLigMult = Sais_JNbTbSelLigMult - 1
                            If Sais_JNbTbSelLigMult = 0 Then
                                Sais_FlSelRt = 1
                                Sais_Rt_Fl_EnCours = 0
                                Sais_FlWaitingDbleClick = 1
                            End If
                        End If
                    End If
                    Sais_TbSelLigMult(iTb).Fl_Used = Fl_Used
                    If Fl_Used Then Exit Sub
                    Sais_TbSelLigMult(iTb).Ptr = 0
                    Exit Sub
                End If

            End If
        Next iTb

        'si on arrive ici c'est que JRT deja ds tbSelectionnee ! (on a tjrs un ordre sur le debut ou la fin ds la selec = top

    End Sub


    ''' <summary>
    ''' Same rules as PSais_Mod_1Rt_Mult for objects. When the last object is freed, Gl_FlSelObjet
    ''' becomes 1, Gl_Obj_Fl_Encours becomes 0 and the double-click wait is set.
    ''' </summary>
    Public Sub PSais_Mod_1Obj_Mult(ByRef JObj As Integer, ByRef Fl_Used As Byte)

        Dim iTb As Integer

        If Sais_JMaxTbSelObjMult = 0 Then Exit Sub

        For iTb = 1 To Sais_JMaxTbSelObjMult
            If Sais_TbSelObjMult(iTb).Fl_Used = 1 Then
                If Sais_TbSelObjMult(iTb).Ptr = JObj Then
                    If Sais_TbSelObjMult(iTb).Fl_Used <> Fl_Used Then
                        If Fl_Used = 1 Then
                            Sais_JNbTbSelObjMult = Sais_JNbTbSelObjMult + 1
                            Gl_FlSelObjet = 0
                            Gl_Obj_Fl_Encours = 1
                            Sais_FlWaitingDbleClick = 0
                        Else
                            Sais_JNbTbSelObjMult = Sais_JNbTbSelObjMult - 1
                            If Sais_JNbTbSelObjMult = 0 Then
                                Gl_FlSelObjet = 1
                                Gl_Obj_Fl_Encours = 0
                                Sais_FlWaitingDbleClick = 1
                            End If
                        End If
                    End If
                    Sais_TbSelObjMult(iTb).Fl_Used = Fl_Used
                    If Fl_Used Then Exit Sub
                    Sais_TbSelObjMult(iTb).Ptr = 0
                    Exit Sub
                End If

            End If
        Next iTb

        'si on arrive ici c'est que JObj deja ds tbSelectionnee ! (on a tjrs un ordre sur le debut ou la fin ds la selec = top

    End Sub

    ''' <summary>
    ''' Finds the curve with a vertex nearest the last click (Sais_Click_MouseX/Y, in screen
    ''' pixels). Squared distances are compared, which keeps the order without a square root, and
    ''' only vertices count, not points along the segments. E_Objet and empty curves are skipped.
    ''' FlSubTrouve is 1 once any curve has been examined; otherwise PtrSubTrouve is left untouched.
    ''' On equal distances the earlier curve wins because the comparison is strict.
    ''' </summary>
    Public Sub PSais_SurClick_Rech1Crb(ByRef FlSubTrouve As Short, ByRef PtrSubTrouve As Integer)
        Dim fl As Short = 0
        FlSubTrouve = 0

        If Sais_JMaxRt = 0 Then Exit Sub

        Dim RtPtrMin As Integer
        Dim RtPtrEncours As Integer
        Dim SubDistMinGlobal As Double
        Dim SubDistMin As Double
        Dim SubDist As Double
        Dim jPtRt As Integer
        Dim jPtRtFin As Integer
        Dim MxBmp As Double
        Dim MyBmp As Double

        ' Start value for the running minimum; a curve replaces the current best only with a
        ' strictly smaller squared distance.
        SubDistMinGlobal = 9999999999999.0#

        For RtPtrEncours = 1 To Sais_JMaxRt
            If Sais_TbRt(RtPtrEncours).TypeObjet = TypeObjet.E_Objet Then GoTo suiv
            If Sais_TbRt(RtPtrEncours).NbPts = 0 Then GoTo suiv

            jPtRt = Sais_TbRt(RtPtrEncours).PtrDeb
            jPtRtFin = Sais_TbRt(RtPtrEncours).PtrFin
            fl = 1

            SubDistMin = 9999999999999.0#

            Do
                Call Psais_Pix_Ref_Vers_Pic(Sais_TbRtPt(jPtRt).X, Sais_TbRtPt(jPtRt).Y, MxBmp, MyBmp)
                ' Example: a click at (10, 10) and a vertex at (13, 14) give 9 + 16 = 25, a
                ' distance of 5 pixels.
                SubDist = (Sais_Click_MouseX - MxBmp) ^ 2 + (Sais_Click_MouseY - MyBmp) ^ 2
                If SubDist < SubDistMin Then
                    SubDistMin = SubDist
                End If
                If jPtRt = jPtRtFin Then Exit Do
                jPtRt = Sais_TbRtPt(jPtRt).PtrSuiv
            Loop

            If SubDistMin < SubDistMinGlobal Then
                SubDistMinGlobal = SubDistMin
                PtrSubTrouve = RtPtrEncours
            End If
suiv:
        Next RtPtrEncours

        FlSubTrouve = fl

    End Sub

    ''' <summary>
    ''' Same search over objects, using each object's bitmap position. Every object counts, so
    ''' FlSubTrouve is 1 whenever the table is not empty.
    ''' </summary>
    Public Sub PSais_SurClick_Rech1Objet(ByRef FlSubTrouve As Short, ByRef PtrSubTrouve As Integer)
        Dim fl As Short = 0
        FlSubTrouve = 0

        If Sais_Jmax_TbS_Objet = 0 Then Exit Sub

        Dim SubDistMinGlobal As Double
        Dim SubDist As Double
        Dim iTbS_Obj As Integer
        Dim MxBmp As Double
        Dim MyBmp As Double

        SubDistMinGlobal = 9999999999999.0#

        For iTbS_Obj = 1 To Sais_Jmax_TbS_Objet
            fl = 1
            Call Psais_Pix_Ref_Vers_Pic(Sais_TbS_Objet(iTbS_Obj).PosXBmp, Sais_TbS_Objet(iTbS_Obj).PosYBmp, MxBmp, MyBmp)
            SubDist = (Sais_Click_MouseX - MxBmp) ^ 2 + (Sais_Click_MouseY - MyBmp) ^ 2
            If SubDist < SubDistMinGlobal Then
                SubDistMinGlobal = SubDist
                PtrSubTrouve = iTbS_Obj
            End If
        Next iTbS_Obj

        FlSubTrouve = fl

    End Sub


    ''' <summary>
    ''' Draws the curve of every used slot in the selection pen. The loop runs up to JMax because
    ''' freed slots can lie anywhere below it.
    ''' </summary>
    Public Sub PSais_Aff_Ttes_Crbes_Sel()
        Dim iTbSel As Integer

        If Sais_JNbTbSelLigMult = 0 Then Exit Sub

        For iTbSel = 1 To Sais_JMaxTbSelLigMult
            If Sais_TbSelLigMult(iTbSel).Fl_Used = 1 Then
                Call PSais_Aff_1CrbeSel(Sais_TbSelLigMult(iTbSel).Ptr)
            End If
        Next iTbSel

    End Sub

    ''' <summary>
    ''' Returns the one-based slot that holds curve JCrb, or -1 when the curve is not selected or no
    ''' slot is in use.
    ''' </summary>
    Public Function PSais_RechIndiceRtMult(ByRef JCrb As Integer) As Short
        Dim iTb As Integer

        PSais_RechIndiceRtMult = -1
        If Sais_JNbTbSelLigMult Then
            For iTb = 1 To Sais_JMaxTbSelLigMult
                If Sais_TbSelLigMult(iTb).Fl_Used = 1 Then
                    If Sais_TbSelLigMult(iTb).Ptr = JCrb Then
                        PSais_RechIndiceRtMult = iTb
                        Exit For
                    End If
                End If
            Next iTb


        End If
    End Function

    ''' <summary>
    ''' Returns the one-based slot that holds object JObj, or -1 when the object is not selected or
    ''' no slot is in use.
    ''' </summary>
    Public Function PSais_RechIndiceObjMult(ByRef JObj As Integer) As Short
        Dim iTb As Integer

        PSais_RechIndiceObjMult = -1
        If Sais_JNbTbSelObjMult Then
            For iTb = 1 To Sais_JMaxTbSelObjMult
                If Sais_TbSelObjMult(iTb).Fl_Used = 1 Then
                    If Sais_TbSelObjMult(iTb).Ptr = JObj Then
                        PSais_RechIndiceObjMult = iTb
                        Exit For
                    End If
                End If
            Next iTb


        End If
    End Function

    ''' <summary>
    ''' Returns the curve index only when exactly one curve is selected; with none or several
    ''' selected it returns -1.
    ''' </summary>
    Public Function PSais_RechLaCrbeSelect() As Integer
        'la trt ds Ln3 est lance si == 1
        'si == 0 elle est lancee par RedoCrb le temps min de la fin/deb de deplct

        Dim iTb As Integer


        PSais_RechLaCrbeSelect = -1
        If Sais_JNbTbSelLigMult = 1 Then
            For iTb = 1 To Sais_JMaxTbSelLigMult
                If Sais_TbSelLigMult(iTb).Fl_Used = 1 Then
                    PSais_RechLaCrbeSelect = Sais_TbSelLigMult(iTb).Ptr
                    Exit Function
                End If
            Next iTb

        End If

    End Function

    ''' <summary>
    ''' Returns 1 when the first slot whose Ptr equals PtrPt is in use, and 0 otherwise. The search
    ''' stops at that first match, so a free slot holding the same Ptr ahead of a used one gives 0.
    ''' </summary>
    Public Function PSais_VerPtRtAlreadySelected(ByRef PtrPt As Integer) As Short
        Dim iTb As Integer

        PSais_VerPtRtAlreadySelected = 0

        If Sais_JMaxTbSelPtsMult = 0 Then Exit Function

        If Sais_JNbTbSelPtsMult = 0 Then Exit Function

        For iTb = 1 To Sais_JMaxTbSelPtsMult

            If Sais_TbSelPtsMult(iTb).Ptr = PtrPt Then
                If Sais_TbSelPtsMult(iTb).Fl_Used <> 1 Then Exit Function
                PSais_VerPtRtAlreadySelected = 1

                Exit Function
            End If
        Next iTb
    End Function

    ''' <summary>
    ''' Returns the points of the first two used slots in slot order, which can differ from
    ''' selection order because freed slots are reused. Each value not found stays -1.
    ''' </summary>
    Public Sub PSais_Recup_Ptr_2Pts_Selected(ByRef Ptr1 As Integer, ByRef Ptr2 As Integer)


        Ptr1 = -1
        Ptr2 = -1
        If Sais_JMaxTbSelPtsMult = 0 Then Exit Sub

        If Sais_JNbTbSelPtsMult = 0 Then Exit Sub

        Dim iTb As Integer
        For iTb = 1 To Sais_JMaxTbSelPtsMult

            If Sais_TbSelPtsMult(iTb).Fl_Used = 1 Then
                If Ptr1 = -1 Then
                    Ptr1 = Sais_TbSelPtsMult(iTb).Ptr
                Else
                    If Ptr2 = -1 Then
                        Ptr2 = Sais_TbSelPtsMult(iTb).Ptr
                        Exit Sub
                    End If
                End If
            End If
        Next iTb
    End Sub

    ''' <summary>
    ''' Returns the curve in the lowest-numbered used slot, or -1 when nothing is selected.
    ''' </summary>
    Public Function PSais_Rech_la_1ere_Crbe_Selected() As Integer
        Dim iTb As Integer

        PSais_Rech_la_1ere_Crbe_Selected = -1
        If Sais_JNbTbSelLigMult = 0 Then Exit Function

        For iTb = 1 To Sais_JMaxTbSelLigMult
            If Sais_TbSelLigMult(iTb).Fl_Used = 1 Then
                PSais_Rech_la_1ere_Crbe_Selected = Sais_TbSelLigMult(iTb).Ptr
                Exit For
            End If
        Next iTb
    End Function


    ''' <summary>
    ''' Returns the object in the lowest-numbered used slot, or -1 when nothing is selected.
    ''' </summary>
    Public Function PSais_Rech_le_1er_Obj_Selected() As Integer
        Dim iTb As Integer

        PSais_Rech_le_1er_Obj_Selected = -1
        If Sais_JNbTbSelObjMult = 0 Then Exit Function

        For iTb = 1 To Sais_JMaxTbSelObjMult
            If Sais_TbSelObjMult(iTb).Fl_Used = 1 Then
                PSais_Rech_le_1er_Obj_Selected = Sais_TbSelObjMult(iTb).Ptr
                Exit For
            End If
        Next iTb
    End Function

    Public Sub PSais_ModPtr_LigMult_Sur_Suppress(ByRef JMult As Integer)
        'pr tous de nds ar la position apres la suppress, deja gere car il faut produire un var a +1
        'pr les nd de meme num que la suppr on ns efface du Tb, donc inutile de mod
        Dim iTb As Integer
        Dim NrSuppr As Integer      'Nr de la Crbe supress

        ' Lowers by 1 the curve number of every used slot after JMult whose number is larger than
        ' the one held in slot JMult; slots up to and including JMult are left alone. Example:
        ' slot 2 holds curve 5; slot 3 with curve 8 becomes 7, and slot 4 with curve 3 stays 3.
        NrSuppr = Sais_TbSelLigMult(JMult).Ptr
        If JMult = Sais_JMaxTbSelLigMult Then Exit Sub      'c'etait la deni crbe

        For iTb = JMult + 1 To Sais_JMaxTbSelLigMult
            If Sais_TbSelLigMult(iTb).Fl_Used = 1 Then
                If Sais_TbSelLigMult(iTb).Ptr > 0 Then
                    If Sais_TbSelLigMult(iTb).Ptr > NrSuppr Then
                        Sais_TbSelLigMult(iTb).Ptr = Sais_TbSelLigMult(iTb).Ptr - 1
                    End If
                End If
            End If
        Next iTb

    End Sub

    Public Sub PSais_ModPtr_objMult_Sur_Suppress(ByRef JMult As Integer)
        'pr tous de nds ar la position apres la suppress, deja gere car il faut produire un var a +1
        'pr les nd de meme num que la suppr on ns efface du Tb, donc inutile de mod
        Dim iTb As Integer
        Dim NrSuppr As Integer      'Nr de l'objet supprime

        ' Same adjustment for objects: every used slot after JMult holding a number above slot
        ' JMult's number is lowered by 1.
        NrSuppr = Sais_TbSelObjMult(JMult).Ptr
        If JMult = Sais_JMaxTbSelObjMult Then Exit Sub      'c'etait le dernier objet

        For iTb = JMult + 1 To Sais_JMaxTbSelObjMult
            If Sais_TbSelObjMult(iTb).Fl_Used = 1 Then
                If Sais_TbSelObjMult(iTb).Ptr > 0 Then
                    If Sais_TbSelObjMult(iTb).Ptr > NrSuppr Then
                        Sais_TbSelObjMult(iTb).Ptr = Sais_TbSelObjMult(iTb).Ptr - 1
                    End If
                End If
            End If
        Next iTb

    End Sub


    ''' <summary>
    ''' Sets FlPrec or FlSuiv to 1 when the previous or next point of a moving point is itself
    ''' selected. PSais_DrawLn1Ln2_Move then moves both ends of that line instead of one.
    ''' </summary>
    Public Sub PSais_Ver_Sel_Prec_Suiv(ByRef JPrec As Integer, ByRef JSuiv As Integer, ByRef FlPrec As Short, ByRef FlSuiv As Short)


        Dim i As Integer

        FlPrec = 0
        FlSuiv = 0
        'on verifie ici si y'a une crbe entre la crbe prec ou suiv et celle de MoveOr
        'si FlPrec = 1 ; on aura une ln de JPrec a JCourant pendant le mouvt
        'si FlSuiv = 1 ; il y aura une ln de JCrbeSuiv a JCourant pendant le mouvt
        For i = 1 To Sais_JMaxTbSelPtsMult
            If Sais_TbSelPtsMult(i).Fl_Used = 1 Then
                If JPrec = Sais_TbSelPtsMult(i).Ptr Then
                    FlPrec = 1
                    Exit For
                End If
            End If
        Next i

        For i = 1 To Sais_JMaxTbSelPtsMult
            If Sais_TbSelPtsMult(i).Fl_Used = 1 Then
                If JSuiv = Sais_TbSelPtsMult(i).Ptr Then
                    FlSuiv = 1
                    Exit For
                End If
            End If
        Next i

    End Sub


    ''' <summary>
    ''' Draws the rubber-band lines of point JCours during a group move, with the point shown
    ''' displaced by (DeplX, DeplY). An unselected neighbour stays fixed, so its line stretches to
    ''' the moved point. A selected neighbour moves by the same amount, so the whole line is drawn
    ''' shifted. Each line is drawn only when the matching Ln flag is set in JCours's slot.
    ''' </summary>
    Public Sub PSais_DrawLn1Ln2_Move(ByRef JPrec As Integer, ByRef JCours As Integer, ByRef JSuiv As Integer, ByRef DeplX As Double, ByRef DeplY As Double)
        Dim FlPrec As Short
        Dim FlSuiv As Short
        Dim JExprTbMult As Integer      'il y a UNE TbMult Pts, on recup l'index ds cette table pour trouver Pt Ortho et ses Ln visibles
        Dim MXPic As Double
        Dim MYPic As Double
        Dim MxPicPrec As Double
        Dim MyPicPrec As Double
        Dim MxPicSuiv As Double
        Dim MyPicSuiv As Double

        Call Psais_Pix_Ref_Vers_Pic(Sais_TbRtPt(JPrec).X, Sais_TbRtPt(JPrec).Y, MxPicPrec, MyPicPrec)
        Call Psais_Pix_Ref_Vers_Pic(Sais_TbRtPt(JCours).X, Sais_TbRtPt(JCours).Y, MXPic, MYPic)
        Call Psais_Pix_Ref_Vers_Pic(Sais_TbRtPt(JSuiv).X, Sais_TbRtPt(JSuiv).Y, MxPicSuiv, MyPicSuiv)

        Call PSais_Ver_Sel_Prec_Suiv(JPrec, JSuiv, FlPrec, FlSuiv)

        JExprTbMult = pSais_RechIndexPtMult(JCours)
        If Sais_TbSelPtsMult(JExprTbMult + 1).Fl_Ln1_Visible = 1 Then      'si c'est PtCours qui est le Pt Ortho de Ln1 alors la lngr de Ln1 doit etre visible
            If FlPrec = 0 Then                                               'si pas de Sel entre JCourant et JPrec alors mvt de Ln1
                PenBase_ClrSais_Ln.DashStyle = Drawing2D.DashStyle.DashDotDot
                Gl_Graphics_Bitmap_PicMod.DrawLine(PenBase_ClrSais_Ln, CSng(MxPicPrec), CSng(MyPicPrec), CSng(MXPic + DeplX), CSng(MYPic + DeplY))
                PenBase_ClrSais_Ln.DashStyle = Drawing2D.DashStyle.Solid
            Else                                                            'si Sel entre crbe sel et Prec alors pas de mvt ds la Ln1
                PenBase_ClrSais_Ln.DashStyle = Drawing2D.DashStyle.DashDotDot
                Gl_Graphics_Bitmap_PicMod.DrawLine(PenBase_ClrSais_Ln, CSng(MxPicPrec + DeplX), CSng(MyPicPrec + DeplY), CSng(MXPic + DeplX), CSng(MYPic + DeplY))
                PenBase_ClrSais_Ln.DashStyle = Drawing2D.DashStyle.Solid
            End If
        End If
        If Sais_TbSelPtsMult(JExprTbMult + 1).Fl_Ln2_Visible = 1 Then
            If FlSuiv = 0 Then
                PenBase_ClrSais_Ln.DashStyle = Drawing2D.DashStyle.DashDotDot
                Gl_Graphics_Bitmap_PicMod.DrawLine(PenBase_ClrSais_Ln, CSng(MxPicSuiv), CSng(MyPicSuiv), CSng(MXPic + DeplX), CSng(MYPic + DeplY))
                PenBase_ClrSais_Ln.DashStyle = Drawing2D.DashStyle.Solid
            Else
                PenBase_ClrSais_Ln.DashStyle = Drawing2D.DashStyle.DashDotDot
                Gl_Graphics_Bitmap_PicMod.DrawLine(PenBase_ClrSais_Ln, CSng(MxPicSuiv + DeplX), CSng(MyPicSuiv + DeplY), CSng(MXPic + DeplX), CSng(MYPic + DeplY))
                PenBase_ClrSais_Ln.DashStyle = Drawing2D.DashStyle.Solid
            End If
        End If
    End Sub

    ''' <summary>
    ''' Draws the rubber-band lines for the current sub-mode. Insert draws from
    ''' Sais_RtPt_Ptr_EnCours2 and Sais_RtPt_Ptr_EnCours to the mouse. Extract turns Ln1 on for the
    ''' current point and draws it. Point select with one selected point draws from its neighbours.
    ''' With several points selected on the one selected curve, all their lines move together.
    ''' Nothing is drawn while a double click, or in point select a click, is awaited.
    ''' </summary>
    Public Sub PSais_Aff_MovePt()
        'le paramctrl 1er Opt selectionnee = Ln1 fl_ln1_visible=1  (!= celle du crochet de mvt)
        Dim Jprec As Integer
        Dim Jcours As Integer
        Dim JCrbesuiv As Integer
        Dim iTb As Integer
        Dim JexprTbMult As Integer
        Dim DeplX As Double
        Dim DeplY As Double

        If Sais_FlInsRtPt = 1 Then
            If Sais_FlWaitingDbleClick = 1 Then Exit Sub
            Call PSais_DrawLn2(Sais_RtPt_Ptr_EnCours, Sais_RtPt_Ptr_EnCours2, Sais_Move_MouseX, Sais_Move_MouseY)
            Call PSais_DrawLn1(Sais_RtPt_Ptr_EnCours, Sais_RtPt_Ptr_EnCours, Sais_Move_MouseX, Sais_Move_MouseY)

        ElseIf Sais_FlExtrRtPt = 1 Then
            If Sais_FlWaitingDbleClick = 1 Then Exit Sub
            Call PSais_Mod_1RtPt_Mult_Ln(Sais_RtPt_Ptr_EnCours, 1, 0)    'mis a 1 pr tracer Ln, avt de lancer Draw la table doit etre correcte ! donc appel ici pas ds pPush
            Call PSais_DrawLn1(Sais_RtPt_Ptr_EnCours, Sais_RtPt_Ptr_EnCours, Sais_Move_MouseX, Sais_Move_MouseY)


        ElseIf Sais_FlSelRtPt = 1 Then
            If Sais_JNbTbSelPtsMult = 0 Then Exit Sub
            If Sais_JNbTbSelPtsMult = 1 Then
                If Sais_FlWaitingDbleClick = 1 Then Exit Sub
                If Sais_FlAttenteClick = 0 Then
                    If Sais_TbRt(Sais_RtPtrEnCours).NbPts = 1 Then
                        Call PSais_DrawLn1(Sais_RtPt_Ptr_EnCours, Sais_RtPt_Ptr_EnCours, Sais_Move_MouseX, Sais_Move_MouseY)
                    Else
                        ' At the first point only the line to the next point is drawn, and at the
                        ' last point only the line to the previous one; a middle point gets both.
                        If Sais_RtPt_Ptr_EnCours = Sais_TbRt(Sais_RtPtrEnCours).PtrDeb Then
                            Call PSais_DrawLn1(Sais_RtPt_Ptr_EnCours, Sais_RtPt_PtrSuiv, Sais_Move_MouseX, Sais_Move_MouseY)
                        Else

                            If Sais_RtPt_Ptr_EnCours = Sais_TbRt(Sais_RtPtrEnCours).PtrFin Then
                                Call PSais_DrawLn1(Sais_RtPt_Ptr_EnCours, Sais_RtPt_PtrPrec, Sais_Move_MouseX, Sais_Move_MouseY)
                            Else
                                Call PSais_DrawLn1(Sais_RtPt_Ptr_EnCours, Sais_RtPt_PtrPrec, Sais_Move_MouseX, Sais_Move_MouseY)
                                Call PSais_DrawLn2(Sais_RtPt_Ptr_EnCours, Sais_RtPt_PtrSuiv, Sais_Move_MouseX, Sais_Move_MouseY)
                            End If
                        End If
                    End If
                    Exit Sub
                End If

            Else        'drawln1/2 en serie pr tous les Pts de la Crbe select

                If Sais_FlAttenteClick = 0 Then
                    Sais_RtPtrEnCours = PSais_RechLaCrbeSelect()      'je veux lancer le trt seult sil y a une crbeselect et non RtMult car contrairement ds le cas suivant
                    If Sais_RtPtrEnCours = -1 Then Exit Sub
                    '(pt insert) je suis en cours de deplct il faut les faire tous si dx crbes sont selectionnees et je ne garde que la derniere
                    Dim RtDebut As Integer
                    Dim RtFin As Integer
                    RtDebut = Sais_TbRt(Sais_RtPtrEnCours).PtrDeb
                    RtFin = Sais_TbRt(Sais_RtPtrEnCours).PtrFin
                    Dim xc As Double
                    Dim yc As Double
                    ' The screen position of the first used slot's point is the drag origin, and
                    ' every selected point is drawn displaced by the mouse position minus that
                    ' origin. When no slot is used, xc and yc stay 0.
                    xc = 0 : yc = 0

                    'detine pr offset prdeb/fin; use pr tester si le Pt de ref est sel, ddl je sais qui insert/sup/extrf ANNULE MV INIT SCRATCH
                    For iTb = 1 To Sais_JMaxTbSelPtsMult
                        If Sais_TbSelPtsMult(iTb).Fl_Used = 1 Then
                            JCrbesuiv = Sais_TbSelPtsMult(iTb).Ptr
                            Call Psais_Pix_Ref_Vers_Pic(Sais_TbRtPt(JCrbesuiv).X, Sais_TbRtPt(JCrbesuiv).Y, xc, yc)
                            Exit For
                        End If
                    Next iTb

                    For iTb = 1 To Sais_JMaxTbSelPtsMult

                        If Sais_TbSelPtsMult(iTb).Fl_Used = 1 Then
                            Jcours = Sais_TbSelPtsMult(iTb).Ptr
                            ' The curve is treated as a loop here: the previous point of the first
                            ' point is the last point, and the next point of the last point is the
                            ' first.
                            If Jcours = RtDebut Then
                                Jprec = RtFin
                            Else
                                Jprec = Sais_TbRtPt(Jcours).PtrPrec
                            End If
                            If Jcours = RtFin Then
                                JCrbesuiv = RtDebut
                            Else
                                JCrbesuiv = Sais_TbRtPt(Jcours).PtrSuiv
                            End If

                            Call PSais_DrawLn1Ln2_Move(Jprec, Jcours, JCrbesuiv, Sais_Move_MouseX - xc, Sais_Move_MouseY - yc)
                        End If
                    Next iTb

                End If

            End If
        End If
    End Sub

    ''' <summary>
    ''' Moves the selection on for the Tab command. With one curve selected and point mode off, it
    ''' selects the next curve that has points, wrapping from the last curve to the first, centres
    ''' on that curve's first point and redraws. In point mode with one selected point, on a curve
    ''' of more than one point, it selects the next point, wrapping from PtrFin to PtrDeb, and
    ''' centres only if that point is off-screen. It returns at once while Gl_Inhibe_Api is 1 or
    ''' Sais_InhibitMove_Termine is 0, and unless exactly one curve is selected.
    ''' </summary>
    Public Sub PSais_Frm_Ctrl_Tabul()

        Dim JCrb As Integer


        Dim rectNr As Integer

        Dim rectPtrDeb As Integer
        Dim rectPtrFin As Integer
        Dim rect1erPt As Integer        'pour finir tests ; si on a qu'1 seul crbe ds le Tb Selctd alors c'est le 1er pt de la curve

        Dim DX As Double
        Dim DY As Double
        Dim TmpDeltaX As Double
        Dim TmpDeltaY As Double
        Dim Crbe1erPtPic As Double
        Dim TmpCrbe1erPtPicY As Double

        If Gl_Inhibe_Api = 1 Then Exit Sub

        If Sais_InhibitMove_Termine = 0 Then Exit Sub       'si div par 0 dc erreur DX, on force ici

        If Sais_JNbTbSelLigMult <> 1 Then Exit Sub
        ' Point mode with an empty point table leaves nothing to advance from.
        If Sais_RtPt_Fl_EnCours = 1 And Sais_JMaxTbSelPtsMult = 0 Then Exit Sub

        Dim jTb As Integer

        If Sais_JNbTbSelLigMult = 0 Then
            If Sais_JMaxRt = 0 Then
                Frm.Pic.Focus()
                Exit Sub
            Else
                JCrb = 1                        'si y'a du contexte on prend rect ds seq, sinon 1
                jTb = JCrb
            End If
        ElseIf Sais_JNbTbSelLigMult > 1 Then
            Frm.Pic.Focus()
            Exit Sub
        Else                                'on a 1 rect selectionne


            If Sais_RtPt_Fl_EnCours = 1 Then GoTo GerePt


            ' Example: with 3 curves and curve 3 current, the search starts again at curve 1.
            If Sais_RtPtrEnCours <> Sais_JMaxRt Then
                JCrb = Sais_RtPtrEnCours + 1
                jTb = JCrb
            Else
                JCrb = 1
                jTb = JCrb
            End If
        End If

        ' Skips curves with no points. If the search comes back to its starting curve without
        ' finding one, the routine returns with nothing changed.
        Do

            If Sais_TbRt(JCrb).NbPts Then GoTo AjtCrb
            If JCrb = Sais_JMaxRt Then
                JCrb = 1
            Else
                JCrb = JCrb + 1
            End If
            If JCrb = jTb Then Exit Sub
        Loop

AjtCrb:


        ' Only the curve just found stays selected.
        Call PSais_VideTable_RtMult()      'libere un seul crb
        Call PSais_AddRtMult(JCrb)          '..mais ajd de dire que cette crbe a ete selectionnee
        Sais_Rt_Fl_EnCours = 1
        Sais_RtPtrEnCours = JCrb           ' on reinit sur la 1ere


        Sais_FlWaitingDbleClick = 0     'bascule en nd mode coude ou scratch
        Sais_FlSelRt = 0
        Sais_RtPt_Fl_EnCours = 0

        ' Centring before psais_aff_tout means the redraw already uses the new offset.
        Call PSais_CalcCenterScreen_Pt(Sais_TbRt(Sais_RtPtrEnCours).PtrDeb)

        Call psais_aff_tout()


        Frm.Pic.Focus()
        Exit Sub

GerePt:         'pts ds crbe

        If Sais_JNbTbSelPtsMult <> 1 Then Exit Sub

        'deja verifie mais qd meme ; pb avec curve 1 pt
        If Sais_TbRt(Sais_RtPtrEnCours).NbPts = 1 Then
            Frm.Pic.Focus()
            Exit Sub
        End If

        rectPtrDeb = Sais_TbRt(Sais_RtPtrEnCours).PtrDeb
        rectPtrFin = Sais_TbRt(Sais_RtPtrEnCours).PtrFin
        Dim Ptr As Integer

        ' Takes the next point along PtrSuiv, wrapping from the last point to the first.
        Ptr = Sais_RtPt_Ptr_EnCours
        If Ptr = rectPtrFin Then
            Ptr = rectPtrDeb
        Else
            Ptr = Sais_TbRtPt(Ptr).PtrSuiv
        End If

        ' PSais_FinSituation can empty the point selection table, so the next point is added after
        ' this call rather than before it.
        PSais_FinSituation()

        Sais_FlSelRtPt = 1
        Sais_RtPt_Fl_EnCours = 1
        Sais_FlAttenteClick = 1       'oblige le passage par DblClick ds ctrl19 sur le pt, pr effecter la saisie = push
        Sais_FlWaitingDbleClick = 0
        Sais_RtPt_Ptr_EnCours = Ptr

        Call PSais_AddRtPtMult(Sais_RtPt_Ptr_EnCours)

        Dim ScreenX As Double
        Dim ScreenY As Double
        Call Psais_Pix_Ref_Vers_Pic(Sais_TbRtPt(Sais_RtPt_Ptr_EnCours).X, Sais_TbRtPt(Sais_RtPt_Ptr_EnCours).Y, ScreenX, ScreenY)

        ' Recentres only when the new point lies outside the client area; otherwise the view stays
        ' where it is.
        If ScreenX >= 0 And ScreenX < Frm.Pic.ClientRectangle.Width _
            And ScreenY >= 0 And ScreenY < Frm.Pic.ClientRectangle.Height Then

            Call psais_aff_tout()

        Else
            Call PSais_CalcCenterScreen_Pt(Sais_RtPt_Ptr_EnCours)
            Call psais_aff_tout()


        End If
        Call PSais_Aff_CrbPt_Sel()

        Frm.Pic.Focus()

    End Sub


    ''' <summary>
    ''' Switches to route editing. State and selections are reset and the toolbar goes to its idle
    ''' layout; then the route buttons are enabled and the object buttons disabled. Gl_FlTrtRoutes
    ''' is set before psais_aff_tout so the redraw takes the route branch. The state ends with
    ''' Sais_FlSelRt = 1, no curve in progress and the double-click wait set.
    ''' </summary>
    Public Sub Pcmd_Saisie_Routes()

        If Gl_Inhibe_Api = 1 Then Exit Sub

        Call PSais_Reinit_Sur_Change_Cmd()    'ds les 2 cas reinit les fl Cmds; eventuellement reinit les TbSelxx
        Call PSais_PreInit_Saisie_Buttons_Flags()

        Frm.Cmd_Saisie_Objet.Enabled = True
        Frm.Cmd_New_Objet.Enabled = False
        Frm.Cmd_Sel_Objet.Enabled = False

        Frm.Cmd_Saisie_Routes.Enabled = False
        Frm.Cmd_Sel_Route.Enabled = True
        Frm.Cmd_New_Route.Enabled = True
        Frm.Cmd_Ins_Pt_Route.Enabled = True
        Frm.Cmd_CpeLig.Enabled = True
        Frm.Cmd_DupLig.Enabled = True
        Frm.Cmd_Sel_Pt_Route.Enabled = True
        Frm.Cmd_Extr_Pt_Route.Enabled = True
        Frm.Cmd_Sup_Route_Ou_Pt.Enabled = True
        Frm.Cmd_Tabul.Enabled = True
        Frm.Cmd_Centre_Bmp.Enabled = True

        Gl_FlTrtRoutes = 1
        Call psais_aff_tout()     'raffraichi bmp
        Frm.Pic.Cursor = Cursors.Cross  'on remet ici pr etre ss gestion saffichage
        Sais_FlSelRt = 1
        Sais_Rt_Fl_EnCours = 0
        Sais_FlWaitingDbleClick = 1

    End Sub

    ''' <summary>
    ''' Switches to object editing. PSais_PreInit_Saisie_Buttons_Flags clears Gl_FlTrtRoutes, so the
    ''' redraw takes the branch that shows object selection. The object selection is emptied before
    ''' the redraw, so every object is drawn unselected. The state ends with Gl_FlSelObjet = 1, no
    ''' object in progress and the double-click wait set.
    ''' </summary>
    Public Sub PCmd_Saisie_Objet()

        If Gl_Inhibe_Api = 1 Then Exit Sub

        Call PSais_Reinit_Sur_Change_Cmd_Routes()    'ds les 2 cas reinit les fl Cmds; eventuellement reinit les TbSelxx
        Call PSais_PreInit_Saisie_Buttons_Flags()

        Frm.Cmd_Saisie_Objet.Enabled = False
        Frm.Cmd_New_Objet.Enabled = True
        Frm.Cmd_Sel_Objet.Enabled = True

        Frm.Cmd_Saisie_Routes.Enabled = True
        Frm.Cmd_Sel_Route.Enabled = False
        Frm.Cmd_New_Route.Enabled = False
        Frm.Cmd_Ins_Pt_Route.Enabled = False
        Frm.Cmd_CpeLig.Enabled = False
        Frm.Cmd_DupLig.Enabled = False
        Frm.Cmd_Sel_Pt_Route.Enabled = False
        Frm.Cmd_Extr_Pt_Route.Enabled = False
        Frm.Cmd_Sup_Route_Ou_Pt.Enabled = True 'deleteobject
        Frm.Cmd_Tabul.Enabled = True
        Frm.Cmd_Centre_Bmp.Enabled = True

        Call PSais_RAZflagsDetail_Objet()
        Call PSais_VideTable_ObjMult()


        Gl_FlTrtObjets = 1
        Call psais_aff_tout()     'raffraichi bmp

        Frm.Pic.Cursor = Cursors.Cross  'on remet ici pr etre ss gestion saffichage

        Gl_FlSelObjet = 1
        Gl_Obj_Fl_Encours = 0
        Sais_FlWaitingDbleClick = 1

    End Sub

    ''' <summary>
    ''' Overwrites entry JOut of wOut with entry JIn of the same array.
    ''' </summary>
    Public Sub Recop_Sais_TbRT(ByRef wOut() As SaisRt, ByRef JIn As Integer, ByRef JOut As Integer)
        wOut(JOut) = wOut(JIn)

    End Sub

    ''' <summary>
    ''' Computes the bounding box of the mouse position (Sais_Move_MouseX_cm/Y_cm) and of the points
    ''' whose rubber-band lines move in the current sub-mode, using the points' stored coordinates,
    ''' and stores it in Sais_Rect_Xmin to Sais_Rect_Ymax. Its cases follow those of
    ''' PSais_Aff_MovePt. Sais_Fl_Rect_calc is set True on entry, so each early exit leaves it True
    ''' while the previous rectangle stays stored.
    ''' </summary>
    Public Sub PSais_Rt_Calc_rect_mini_rafraichissement()
        Sais_Fl_Rect_calc = True

        Dim Jprec As Integer
        Dim Jcours As Integer
        Dim JCrbesuiv As Integer
        Dim iTb As Integer
        Dim JexprTbMult As Integer

        Dim MX As Double
        Dim MY As Double
        Dim RectXMin As Double
        Dim RectYMin As Double
        Dim RectXMax As Double
        Dim RectYMax As Double

        RectXMin = Sais_Move_MouseX_cm
        RectYMin = Sais_Move_MouseY_cm
        RectXMax = Sais_Move_MouseX_cm
        RectYMax = Sais_Move_MouseY_cm


        If Sais_FlInsRtPt = 1 Then
            If Sais_FlWaitingDbleClick = 1 Then Exit Sub
            'ds ttes ces cmdes on a les Pic.Ref des Pts de la crb  par rapp au Pts de la souris

            MX = Sais_TbRtPt(Sais_RtPt_Ptr_EnCours2).X
            MY = Sais_TbRtPt(Sais_RtPt_Ptr_EnCours2).Y

            If MX < RectXMin Then RectXMin = MX
            If MX > RectXMax Then RectXMax = MX
            If MY < RectYMin Then RectYMin = MY
            If MY > RectYMax Then RectYMax = MY

            MX = Sais_TbRtPt(Sais_RtPt_Ptr_EnCours).X
            MY = Sais_TbRtPt(Sais_RtPt_Ptr_EnCours).Y

            If MX < RectXMin Then RectXMin = MX
            If MX > RectXMax Then RectXMax = MX
            If MY < RectYMin Then RectYMin = MY
            If MY > RectYMax Then RectYMax = MY

            GoTo Fin

        ElseIf Sais_FlExtrRtPt = 1 Then
            If Sais_FlWaitingDbleClick = 1 Then Exit Sub

            MX = Sais_TbRtPt(Sais_RtPt_Ptr_EnCours).X
            MY = Sais_TbRtPt(Sais_RtPt_Ptr_EnCours).Y

            If MX < RectXMin Then RectXMin = MX
            If MX > RectXMax Then RectXMax = MX
            If MY < RectYMin Then RectYMin = MY
            If MY > RectYMax Then RectYMax = MY

            GoTo Fin
        ElseIf Sais_FlSelRtPt = 1 Then 'drawln1/2 en serie pr tous les Pts de la Crbe select
            If Sais_JNbTbSelPtsMult = 0 Then Exit Sub
            If Sais_JNbTbSelPtsMult = 1 Then
                If Sais_FlWaitingDbleClick = 1 Then Exit Sub

                If Sais_FlAttenteClick = 0 Then
                    If Sais_TbRt(Sais_RtPtrEnCours).NbPts = 1 Then
                        MX = Sais_TbRtPt(Sais_RtPt_Ptr_EnCours).X
                        MY = Sais_TbRtPt(Sais_RtPt_Ptr_EnCours).Y

                        ' The Else If form tests the maximum only when the value is not below the
                        ' minimum. RectXMin never exceeds RectXMax, so a value below the minimum
                        ' cannot also be above the maximum, and nothing is missed.
                        If MX < RectXMin Then RectXMin = MX Else If MX > RectXMax Then RectXMax = MX
                        If MY < RectYMin Then RectYMin = MY Else If MY > RectYMax Then RectYMax = MY
                    Else


                        If Sais_RtPt_Ptr_EnCours = Sais_TbRt(Sais_RtPtrEnCours).PtrDeb Then
                            MX = Sais_TbRtPt(Sais_RtPt_PtrSuiv).X
                            MY = Sais_TbRtPt(Sais_RtPt_PtrSuiv).Y

                            If MX < RectXMin Then RectXMin = MX Else If MX > RectXMax Then RectXMax = MX
                            If MY < RectYMin Then RectYMin = MY Else If MY > RectYMax Then RectYMax = MY
                        Else

                            If Sais_RtPt_Ptr_EnCours = Sais_TbRt(Sais_RtPtrEnCours).PtrFin Then
                                MX = Sais_TbRtPt(Sais_RtPt_PtrPrec).X
                                MY = Sais_TbRtPt(Sais_RtPt_PtrPrec).Y

                                If MX < RectXMin Then RectXMin = MX Else If MX > RectXMax Then RectXMax = MX
                                If MY < RectYMin Then RectYMin = MY Else If MY > RectYMax Then RectYMax = MY

                            Else

                                MX = Sais_TbRtPt(Sais_RtPt_PtrPrec).X
                                MY = Sais_TbRtPt(Sais_RtPt_PtrPrec).Y

                                If MX < RectXMin Then RectXMin = MX Else If MX > RectXMax Then RectXMax = MX
                                If MY < RectYMin Then RectYMin = MY Else If MY > RectYMax Then RectYMax = MY

                                MX = Sais_TbRtPt(Sais_RtPt_PtrSuiv).X
                                MY = Sais_TbRtPt(Sais_RtPt_PtrSuiv).Y

                                If MX < RectXMin Then RectXMin = MX Else If MX > RectXMax Then RectXMax = MX
                                If MY < RectYMin Then RectYMin = MY Else If MY > RectYMax Then RectYMax = MY


                            End If
                        End If

                    End If

                    GoTo Fin
                End If
            Else
                If Sais_FlAttenteClick = 0 Then
                    Sais_RtPtrEnCours = PSais_RechLaCrbeSelect()      'je veux lancer le trt seult sil y a une crbeselect et non RtMult car contrairement ds le cas suivant
                    If Sais_RtPtrEnCours = -1 Then Exit Sub
                    '(pt insert) je suis en cours de deplct il faut les faire tous si dx crbes sont selectionnees et je ne garde que la derniere
                    Dim RtDebut As Integer
                    Dim RtFin As Integer
                    RtDebut = Sais_TbRt(Sais_RtPtrEnCours).PtrDeb
                    RtFin = Sais_TbRt(Sais_RtPtrEnCours).PtrFin

                    'detine pr offset prdeb/fin; use pr tester si le Pt de ref est sel, ddl je sais qui insert/sup/extrf ANNULE MV INIT SCRATCH

                    For iTb = 1 To Sais_JMaxTbSelPtsMult
                        If Sais_TbSelPtsMult(iTb).Fl_Used = 1 Then
                            Jcours = Sais_TbSelPtsMult(iTb).Ptr
                            If Jcours = RtDebut Then
                                Jprec = RtFin
                            Else
                                Jprec = Sais_TbRtPt(Jcours).PtrPrec
                            End If
                            If Jcours = RtFin Then
                                JCrbesuiv = RtDebut
                            Else
                                JCrbesuiv = Sais_TbRtPt(Jcours).PtrSuiv
                            End If

                            MX = Sais_TbRtPt(Jprec).X
                            MY = Sais_TbRtPt(Jprec).Y

                            If MX < RectXMin Then RectXMin = MX Else If MX > RectXMax Then RectXMax = MX
                            If MY < RectYMin Then RectYMin = MY Else If MY > RectYMax Then RectYMax = MY

                            MX = Sais_TbRtPt(Jcours).X
                            MY = Sais_TbRtPt(Jcours).Y

                            If MX < RectXMin Then RectXMin = MX Else If MX > RectXMax Then RectXMax = MX
                            If MY < RectYMin Then RectYMin = MY Else If MY > RectYMax Then RectYMax = MY

                            MX = Sais_TbRtPt(Jcours).X
                            MY = Sais_TbRtPt(Jcours).Y

                            If MX < RectXMin Then RectXMin = MX Else If MX > RectXMax Then RectXMax = MX
                            If MY < RectYMin Then RectYMin = MY Else If MY > RectYMax Then RectYMax = MY

                            MX = Sais_TbRtPt(JCrbesuiv).X
                            MY = Sais_TbRtPt(JCrbesuiv).Y

                            If MX < RectXMin Then RectXMin = MX Else If MX > RectXMax Then RectXMax = MX
                            If MY < RectYMin Then RectYMin = MY Else If MY > RectYMax Then RectYMax = MY
                        End If
                    Next iTb
                End If

            End If
        Else
            ' Any other sub-mode returns here and leaves the stored rectangle as it was.
            Exit Sub
        End If
Fin:

        'les valeurs du rect sont init¡es en Pic.ref.px, ici param¢trage :
        'xmin=rectxmin : xmin par rapp au centre ecran
        'ymin=rectymin
        'xmax ymax
        Sais_Rect_Xmin = RectXMin
        Sais_Rect_Ymin = RectYMin
        Sais_Rect_Xmax = RectXMax
        Sais_Rect_Ymax = RectYMax
        Sais_Fl_Rect_calc = True
    End Sub


    ''' <summary>
    ''' Makes room for Aug more curves. When JMaxRt + Aug reaches the capacity, the table grows by
    ''' 50 + Aug with ReDim Preserve. Example: capacity 100, JMaxRt 99 and Aug 1 give 99 &gt;= 99,
    ''' so the capacity becomes 151.
    ''' </summary>
    Public Sub Sais_RedimRt(ByRef Aug As Integer)


        'REDIM DC tte la Tb
        If Sais_JMaxRt >= Sais_JAllocTbRt - Aug Then
            Sais_JAllocTbRt = Sais_JAllocTbRt + 50 + Aug          'on rallonge la Tb crb de 50 + Aug
            ReDim Preserve Sais_TbRt(Sais_JAllocTbRt)
        End If

    End Sub

    ''' <summary>
    ''' Same rule for points, with a step of 500 + Aug. With Aug 0 the table grows once JMaxRtPt
    ''' reaches the capacity, so the next point at JMaxRtPt + 1 fits.
    ''' </summary>
    Public Sub Sais_RedimRtPt(ByRef Aug As Integer)


        'REDIM pr 1 pt, on prend 500 pts au lieu de 1 pour ne pas redim trop souvent
        'on aug en plus pour Extr/Insert nd de pas perdre les pts pouvant etre remplis ds la Tb
        If Sais_JMaxRtPt >= Sais_JAllocTbRtPt - Aug Then
            Sais_JAllocTbRtPt = Sais_JAllocTbRtPt + 500 + Aug
            ReDim Preserve Sais_TbRtPt(Sais_JAllocTbRtPt)
        End If


    End Sub

    ''' <summary>
    ''' Same rule for objects, with a step of 100 + Aug.
    ''' </summary>
    Public Sub Sais_Redim_S_Obj(ByRef Aug As Integer)

        'REDIM DC tte la Tb
        If Sais_Jmax_TbS_Objet >= Sais_Jalloc_TbS_Objet - Aug Then
            Sais_Jalloc_TbS_Objet = Sais_Jalloc_TbS_Objet + 100 + Aug          'on rallonge la Tb objets de 100 + Aug
            ReDim Preserve Sais_TbS_Objet(Sais_Jalloc_TbS_Objet)
        End If

    End Sub

    ''' <summary>
    ''' Grows by 2 only when the table is exactly full. It is called before Gl_Jmax_TbPlaneur is
    ''' incremented, so the entry at Jmax + 1 fits. Example: capacity 5 holding 5 entries becomes 7.
    ''' </summary>
    Public Sub Sais_RedimPlaneur()

        If Gl_Jmax_TbPlaneur = Gl_Jalloc_TbPlaneur Then 'REDIM si nece
            Gl_Jalloc_TbPlaneur = Gl_Jalloc_TbPlaneur + 2
            ReDim Preserve Gl_TbPlaneur(Gl_Jalloc_TbPlaneur)
        End If

    End Sub


    ''' <summary>
    ''' Same full-table test as Sais_RedimPlaneur, with a step of 100.
    ''' </summary>
    Public Sub Sais_Redim_TbObj1()

        If Sais_Jmax_TbObj1 = Sais_Jalloc_TbObj1 Then 'REDIM si nece
            Sais_Jalloc_TbObj1 = Sais_Jalloc_TbObj1 + 100
            ReDim Preserve Sais_TbObj1(Sais_Jalloc_TbObj1)
        End If

    End Sub

    ''' <summary>
    ''' Same full-table test, with a step of 5000.
    ''' </summary>
    Public Sub Sais_Redim_TbSegAffObj()

        If Sais_Jmax_TbSegAffObj = Sais_Jalloc_TbSegAffObj Then 'REDIM si nece
            Sais_Jalloc_TbSegAffObj = Sais_Jalloc_TbSegAffObj + 5000
            ReDim Preserve Sais_TbSegAffObj(Sais_Jalloc_TbSegAffObj)
        End If

    End Sub

    ''' <summary>
    ''' Same full-table test, with a step of 2.
    ''' </summary>
    Public Sub Sais_RedimTbForet()

        If Gl_Jmax_TbForet = Gl_Jalloc_TbForet Then 'REDIM si nece
            Gl_Jalloc_TbForet = Gl_Jalloc_TbForet + 2
            ReDim Preserve Gl_TbForet(Gl_Jalloc_TbForet)
        End If
    End Sub

    ''' <summary>
    ''' Same full-table test, with a step of 2.
    ''' </summary>
    Public Sub Sais_RedimTbPiste()

        If Gl_Jmax_TbPiste = Gl_Jalloc_TbPiste Then 'REDIM si nece
            Gl_Jalloc_TbPiste = Gl_Jalloc_TbPiste + 2
            ReDim Preserve Gl_TbPiste(Gl_Jalloc_TbPiste)
        End If
    End Sub

    ''' <summary>
    ''' Same full-table test, with a step of 20.
    ''' </summary>
    Public Sub Sais_RedimTbPark()

        If Gl_Jmax_TbPark = Gl_Jalloc_TbPark Then 'REDIM si nece
            Gl_Jalloc_TbPark = Gl_Jalloc_TbPark + 20
            ReDim Preserve Gl_TbPark(Gl_Jalloc_TbPark)
        End If
    End Sub

    ''' <summary>
    ''' Same full-table test, with a step of 20.
    ''' </summary>
    Public Sub Sais_RedimTbLigne()

        If Gl_Jmax_TbLigne = Gl_Jalloc_TbLigne Then 'REDIM si nece
            Gl_Jalloc_TbLigne = Gl_Jalloc_TbLigne + 20
            ReDim Preserve Gl_TbLigne(Gl_Jalloc_TbLigne)
        End If
    End Sub

    ''' <summary>
    ''' Appends a copy of the working descriptor for the given type (Gl_S_Piste, Gl_S_Park and so
    ''' on) to that type's table and returns its index in PtrDescr. E_TextureSol has one shared
    ''' descriptor, which is overwritten, and PtrDescr is set to 0. Any type not listed, E_Foret
    ''' included, goes to the forest table.
    ''' </summary>
    Public Sub PSais_Add_NewDescrLig(ByRef WTypeObjet As Byte, ByRef PtrDescr As Integer)
        Select Case WTypeObjet

            Case TypeObjet.E_Piste
                Call Sais_RedimTbPiste()
                Gl_Jmax_TbPiste = Gl_Jmax_TbPiste + 1
                Gl_TbPiste(Gl_Jmax_TbPiste) = Gl_S_Piste
                PtrDescr = Gl_Jmax_TbPiste
            Case TypeObjet.E_Park
                Call Sais_RedimTbPark()
                Gl_Jmax_TbPark = Gl_Jmax_TbPark + 1
                Gl_TbPark(Gl_Jmax_TbPark) = Gl_S_Park
                PtrDescr = Gl_Jmax_TbPark
            Case TypeObjet.E_Ligne
                Call Sais_RedimTbLigne()
                Gl_Jmax_TbLigne = Gl_Jmax_TbLigne + 1
                Gl_TbLigne(Gl_Jmax_TbLigne) = Gl_S_Ligne
                PtrDescr = Gl_Jmax_TbLigne
            Case TypeObjet.E_Planeur
                Call Sais_RedimPlaneur()
                Gl_Jmax_TbPlaneur = Gl_Jmax_TbPlaneur + 1
                Gl_TbPlaneur(Gl_Jmax_TbPlaneur) = Gl_S_Planeur
                PtrDescr = Gl_Jmax_TbPlaneur
            Case TypeObjet.E_TextureSol
                PtrDescr = 0
                Gl_TbTextureSol = Gl_S_TextureSol
            Case Else
                Call Sais_RedimTbForet()
                Gl_Jmax_TbForet = Gl_Jmax_TbForet + 1
                Gl_TbForet(Gl_Jmax_TbForet) = Gl_S_Foret
                PtrDescr = Gl_Jmax_TbForet
        End Select
    End Sub

    ''' <summary>
    ''' Loads the working descriptor from the table entry of curve PtrRt, chosen by its numeric
    ''' TypeObjet code. Codes 1 to 5 pick the Piste, Park, Ligne, Planeur and TextureSol stores, and
    ''' any other code picks the forest table. Psais_maj_Descr_selection performs the reverse copy
    ''' using the same codes.
    ''' </summary>
    Public Sub Psais_trouve_Descr_selection(ByRef PtrRt As Integer)
        Select Case Sais_TbRt(PtrRt).TypeObjet
            Case 1
                Gl_S_Piste = Gl_TbPiste(Sais_TbRt(PtrRt).PtrDescr)
            Case 2
                Gl_S_Park = Gl_TbPark(Sais_TbRt(PtrRt).PtrDescr)
            Case 3
                Gl_S_Ligne = Gl_TbLigne(Sais_TbRt(PtrRt).PtrDescr)
            Case 4
                Gl_S_Planeur = Gl_TbPlaneur(Sais_TbRt(PtrRt).PtrDescr)
            Case 5
                Gl_S_TextureSol = Gl_TbTextureSol
            Case Else
                Gl_S_Foret = Gl_TbForet(Sais_TbRt(PtrRt).PtrDescr)
        End Select
    End Sub

    ''' <summary>
    ''' Writes the working descriptor back into the table entry of curve PtrRt, using the same code
    ''' mapping as Psais_trouve_Descr_selection.
    ''' </summary>
    Public Sub Psais_maj_Descr_selection(ByRef PtrRt As Integer)
        Select Case Sais_TbRt(PtrRt).TypeObjet
            Case 1
                Gl_TbPiste(Sais_TbRt(PtrRt).PtrDescr) = Gl_S_Piste
            Case 2
                Gl_TbPark(Sais_TbRt(PtrRt).PtrDescr) = Gl_S_Park
            Case 3
                Gl_TbLigne(Sais_TbRt(PtrRt).PtrDescr) = Gl_S_Ligne
            Case 4
                Gl_TbPlaneur(Sais_TbRt(PtrRt).PtrDescr) = Gl_S_Planeur
            Case 5
                Gl_TbTextureSol = Gl_S_TextureSol
            Case Else
                Gl_TbForet(Sais_TbRt(PtrRt).PtrDescr) = Gl_S_Foret
        End Select
    End Sub

    ''' <summary>
    ''' Returns the TbObj1 entry for an object file, loading each path only once. A path already
    ''' listed returns its index at once. Otherwise the file goes through XConvDX, and a nonzero
    ''' CodeErr returns with wblObjetExists False and wPtrTbObj1 0. On success a new entry is
    ''' appended with the path and an empty segment range (PtrDeb one above PtrFin), before
    ''' MajTbSegAffObj1DX is called.
    ''' </summary>
    Public Sub Psais_creat_newObj1(ByRef wDirFicObjet1 As String, ByRef wblObjetExists As Boolean, ByRef wPtrTbObj1 As Integer)
        Dim iTb As Integer
        Dim Msgerr As String
        Dim CodeErr As Integer

        wblObjetExists = False
        wPtrTbObj1 = 0
        Msgerr = ""

        If Sais_Jmax_TbObj1 <> 0 Then
            For iTb = 1 To Sais_Jmax_TbObj1
                If wDirFicObjet1 = Sais_TbObj1(iTb).DirFicObjet1 Then
                    wblObjetExists = True : wPtrTbObj1 = iTb : Exit Sub
                End If
            Next iTb
        End If

        Call XConvDX(wDirFicObjet1, False, Msgerr, CodeErr)

        If CodeErr <> 0 Then Exit Sub        'erreur de lecture de l'objet.x


        Call CreatContourObjetsDX()
        Call Sais_Redim_TbObj1()
        Sais_Jmax_TbObj1 = Sais_Jmax_TbObj1 + 1
        Sais_TbObj1(Sais_Jmax_TbObj1).DirFicObjet1 = wDirFicObjet1
        Sais_TbObj1(Sais_Jmax_TbObj1).PtrDebTbSegAffObj1 = Sais_Jmax_TbSegAffObj + 1
        Sais_TbObj1(Sais_Jmax_TbObj1).PtrFinTbSegAffObj1 = Sais_Jmax_TbSegAffObj
        Call MajTbSegAffObj1DX()

        wblObjetExists = True : wPtrTbObj1 = Sais_Jmax_TbObj1 : Exit Sub

    End Sub
    ''' <summary>
    ''' Draws object PtrObj in red when selected and in white otherwise. An object whose file did
    ''' not load is shown as a 10 pixel red square at its position. Otherwise the four corners of
    ''' its bounding box pass through Psais_calc_XYobj_vers_Pic and are joined into a closed frame.
    ''' When Chk_AffDetail is set, every segment in its TbSegAffObj range is then drawn with the
    ''' same transform.
    ''' </summary>
    Public Sub PSais_Aff_1Obj(ByRef PtrObj As Integer, ByRef blSelected As Boolean)
        'dessine le fichier.x ds le BmpSais (ajd le nom a changer, AffBmpCarte)
        'ceci se fait en 2 temps : tracé du rect et du cadre, puis tracé des segments du fich.x
        Dim CoeffDim As Double
        Dim MX1 As Double
        Dim MY1 As Double

        Dim penObj As Pen

        Dim jtb As Integer
        Dim rotationDeg As Double
        Dim rotationradian As Double
        Dim XCenterObjMetre As Double
        Dim YCenterObjMetre As Double
        Dim jTbObj1 As Integer
        Dim J1 As Integer
        Dim j2 As Integer

        Dim YBr3 As Double
        Dim XBr3 As Double

        Dim XRect1 As Double        'coins du cadre de l'objet, en coordonnees ecran
        Dim YRect1 As Double
        Dim XRect2 As Double
        Dim YRect2 As Double
        Dim XRect3 As Double
        Dim YRect3 As Double
        Dim XRect4 As Double
        Dim YRect4 As Double

        Dim XSeg1 As Double         'extremites du segment, en coordonnees ecran
        Dim YSeg1 As Double
        Dim XSeg2 As Double
        Dim YSeg2 As Double

        Dim rEcx As Double          'rectangle des extremites de l'objet
        Dim rEcxi As Double
        Dim rEcyi As Double
        Dim rEcy As Double


        rotationDeg = Sais_TbS_Objet(PtrObj).Rotation
        CoeffDim = Sais_TbS_Objet(PtrObj).CoeffDim
        ' A zero rotation skips the degree conversion here and, further on, the rotation call.
        If rotationDeg = 0 Then
            rotationradian = 0
        Else
            rotationradian = Angle_degre_vers_radian(rotationDeg)
        End If

        '---------------------affichage rectangle et cadre de l'objet--------------------------

        If blSelected = True Then
            penObj = PenBase_Red
        Else
            penObj = PenBase_White
        End If

        XBr3 = Sais_TbS_Objet(PtrObj).PosXBmp        'position de l'objet ds le bmp
        YBr3 = Sais_TbS_Objet(PtrObj).PosYBmp
        Call Psais_Pix_Ref_Vers_Pic(XBr3, YBr3, MX1, MY1)

        If Sais_TbS_Objet(PtrObj).blObjetExists = False Then
            Gl_Graphics_Bitmap_PicMod.FillRectangle(Brushes.Red, CSng(MX1 - 5), CSng(MY1 - 5), 10, 10)
            Exit Sub
        End If

        jTbObj1 = Sais_TbS_Objet(PtrObj).PtrTbObj1

        rEcx = Sais_TbObj1(jTbObj1).Xmax1   ' coordonnees de l'objet en metres ou cm lues ds fich.x ds tbobj1
        rEcy = Sais_TbObj1(jTbObj1).Ymax1
        rEcxi = Sais_TbObj1(jTbObj1).Xmin1
        rEcyi = Sais_TbObj1(jTbObj1).Ymin1

        ' The box centre is the pivot for scaling and rotation, so the object turns about its
        ' middle.
        XCenterObjMetre = (rEcxi + rEcx) / 2
        YCenterObjMetre = (rEcyi + rEcy) / 2

        Psais_calc_XYobj_vers_Pic(rotationradian, CoeffDim, XBr3, YBr3, XCenterObjMetre, YCenterObjMetre, rEcxi, rEcyi, XRect1, YRect1)
        Psais_calc_XYobj_vers_Pic(rotationradian, CoeffDim, XBr3, YBr3, XCenterObjMetre, YCenterObjMetre, rEcxi, rEcy, XRect2, YRect2)
        Psais_calc_XYobj_vers_Pic(rotationradian, CoeffDim, XBr3, YBr3, XCenterObjMetre, YCenterObjMetre, rEcx, rEcy, XRect3, YRect3)
        Psais_calc_XYobj_vers_Pic(rotationradian, CoeffDim, XBr3, YBr3, XCenterObjMetre, YCenterObjMetre, rEcx, rEcyi, XRect4, YRect4)

        Gl_Graphics_Bitmap_PicMod.DrawLine(penObj, CSng(XRect1), CSng(YRect1), CSng(XRect2), CSng(YRect2))
        Gl_Graphics_Bitmap_PicMod.DrawLine(penObj, CSng(XRect2), CSng(YRect2), CSng(XRect3), CSng(YRect3))
        Gl_Graphics_Bitmap_PicMod.DrawLine(penObj, CSng(XRect3), CSng(YRect3), CSng(XRect4), CSng(YRect4))
        Gl_Graphics_Bitmap_PicMod.DrawLine(penObj, CSng(XRect4), CSng(YRect4), CSng(XRect1), CSng(YRect1))

        If Sais_TbS_Objet(PtrObj).Chk_AffDetail = False Then Exit Sub 'on dessine le contour de l'objet seulement si aff detail vrai

        '---------------------affichage contour de l'objet------------------------

        J1 = Sais_TbObj1(jTbObj1).PtrDebTbSegAffObj1
        j2 = Sais_TbObj1(jTbObj1).PtrFinTbSegAffObj1
        ' An empty range (PtrDeb above PtrFin) draws no segment.
        For jtb = J1 To j2
            Call Psais_calc_XYobj_vers_Pic(rotationradian, CoeffDim, XBr3, YBr3, XCenterObjMetre, YCenterObjMetre, Sais_TbSegAffObj(jtb).X1, Sais_TbSegAffObj(jtb).Y1, XSeg1, YSeg1)
            Call Psais_calc_XYobj_vers_Pic(rotationradian, CoeffDim, XBr3, YBr3, XCenterObjMetre, YCenterObjMetre, Sais_TbSegAffObj(jtb).X2, Sais_TbSegAffObj(jtb).Y2, XSeg2, YSeg2)
            Gl_Graphics_Bitmap_PicMod.DrawLine(penObj, CSng(XSeg1), CSng(YSeg1), CSng(XSeg2), CSng(YSeg2))

        Next jtb

    End Sub

    ''' <summary>
    ''' Turns a point given in the object's own units into a Pic pixel. The point's offset from the
    ''' object centre is multiplied by CoeffDim and turned by RotationRadian through Mth_Rotation.
    ''' It is then divided by Gl_Pro_LonMparPixel and Gl_Pro_LatMparPixel, added to the object's
    ''' bitmap position and converted to screen. Example: a point 2 units right of centre, CoeffDim
    ''' 1, no rotation, Gl_Pro_LonMparPixel 0.5 and the object at bitmap x 300 give bitmap x 304,
    ''' which is 8 pixels right of x 300 on screen at zoom 2.
    ''' </summary>
    Public Sub Psais_calc_XYobj_vers_Pic(ByRef RotationRadian As Double, ByRef CoeffDim As Double, ByRef XBmp As Double, ByRef YBmp As Double, ByRef XCenterObjMetre As Double, ByRef YCenterObjMetre As Double, ByRef XPtMetre As Double, ByRef YPtMetre As Double, ByRef XPic As Double, ByRef YPic As Double)
        'recoit coordo en metre ou cm (XPtmetre)ds fich.x->(XCenterObjMetre,YCenterObjMetre,XPtMetre,YPtMetre)
        'change d'unite pour mettre ds unites en pixel a val ajoute ou soustr pour objet-> pixel bitmap-> (XBmp,YBmp)
        'appelle calc rotation autour de centre en pixel -> XBMp,YBMP...
        Dim XPtPix As Double
        Dim Xptrotationpix As Double
        Dim YptPix As double
        Dim YPtRotationPix As Double
        Dim XptRotationMetre As Double
        Dim YPtRotationMetre As Double

        ' calc des coordonnees ecran du point du segment Psegment apres rotation et deplacement 
        ' en fonction de la rotaion,du deplact de l'objet->Psegment 
        ' calc le nouveau point //Obj->screen, 

        'changement d'unite
        XPtPix = (XPtMetre - XCenterObjMetre) * CoeffDim
        YptPix = (YPtMetre - YCenterObjMetre) * CoeffDim

        'calc rotation
        If RotationRadian = 0 Then
            XPtRotationPix = XPtPix
            YPtRotationPix = YPtPix
        Else
            Call Mth_Rotation(RotationRadian, XPtPix, YPtPix, XPtRotationPix, YPtRotationPix)
        End If


        'calc deplact / obj
        XPtRotationMetre = XBmp + (XPtRotationPix / Gl_Pro_LonMparPixel)
        YPtRotationMetre = YBmp + (YPtRotationPix / Gl_Pro_LatMparPixel)

        Call Psais_Pix_Ref_Vers_Pic(XPtRotationMetre, YPtRotationMetre, XPic, YPic)

    End Sub


    ''' <summary>
    ''' Sets the four corners of piste curve Jrt around the bitmap point (XCenterRef, YCenterRef)
    ''' from its descriptor. The Intern box is scaled so its width and height become Largeur and
    ''' Longueur, and the Extern box is scaled by the same factors. Its corners, measured from the
    ''' Intern centre, are rotated by Dir degrees, converted and shifted onto the centre. The
    ''' results go into four consecutive point slots starting at PtrDeb, so the curve's points must
    ''' sit at PtrDeb to PtrDeb + 3, as PSais_Creat_Piste_Sur_New_Projet lays them out.
    ''' </summary>
    Public Sub PSais_Mod_4_pts_Piste(ByRef Jrt As Integer, ByVal XCenterRef As Double, ByVal YCenterRef As Double)
        Dim jPt As Integer
        Dim RotationRectangleDeg As Double
        Dim RotationRectangleRadian As Double
        Dim XcentreRect As Double
        Dim YCentreRect As Double
        Dim XminAbs As Double
        Dim XmaxAbs As Double
        Dim YminAbs As Double
        Dim YMxAbs As Double
        Dim k As Integer
        Dim CoeffX As Double
        Dim CoeffY As Double
        Dim jtb As Integer
        Dim PointsPiste(0 To 3) As PointF

        Dim tmp1 As Double
        Dim tmp2 As Double

        With Gl_TbPiste(Sais_TbRt(Jrt).PtrDescr)
            XcentreRect = (.XminIntern + .XmaxIntern) / 2           'coordo du rectangle cadre initial
            YCentreRect = (.YminIntern + .YmaxIntern) / 2
            ' Example: Intern x from -1 to 1, Extern x from -1.5 to 1.5 and Largeur 20 give CoeffX
            ' = 20 / 2 * 3 = 30. The corners below then come out at -|1.5 * 30 / 3| = -15 and +15,
            ' so the Intern width maps to 20 and the Extern width to 30. Equal Intern bounds or
            ' equal Extern bounds leave a zero divisor.
            CoeffX = System.Math.Abs(.Largeur / (.XmaxIntern - .XminIntern) * (.XmaxExtern - .XminExtern))
            CoeffY = System.Math.Abs(.Longueur / (.YmaxIntern - .YminIntern) * (.YMaxExtern - .YminExtern))
            XminAbs = -System.Math.Abs((XcentreRect - .XminExtern) * CoeffX / (.XmaxExtern - .XminExtern))
            YminAbs = -System.Math.Abs((YCentreRect - .YminExtern) * CoeffY / (.YMaxExtern - .YminExtern))
            XmaxAbs = System.Math.Abs((XcentreRect - .XmaxExtern) * CoeffX / (.XmaxExtern - .XminExtern))
            YMxAbs = System.Math.Abs((YCentreRect - .YMaxExtern) * CoeffY / (.YMaxExtern - .YminExtern))
            'coordonnees absolues des angles du rectangle initial, dans le repere de la piste

            RotationRectangleDeg = .Dir
            RotationRectangleRadian = Angle_degre_vers_radian(RotationRectangleDeg)

            ' The corners are produced in the order (min,min), (min,max), (max,max), (max,min), a
            ' walk round the rectangle, so consecutive curve points lie along its sides.
            Call Mth_Rotation(RotationRectangleRadian, XminAbs, YminAbs, PointsPiste(0).X, PointsPiste(0).Y)
            Call Mth_Rotation(RotationRectangleRadian, XminAbs, YMxAbs, PointsPiste(1).X, PointsPiste(1).Y)
            Call Mth_Rotation(RotationRectangleRadian, XmaxAbs, YMxAbs, PointsPiste(2).X, PointsPiste(2).Y)
            Call Mth_Rotation(RotationRectangleRadian, XmaxAbs, YminAbs, PointsPiste(3).X, PointsPiste(3).Y)

            'coordonnees relatives des angles du rectangle tourne, dans le repere ecran

            For k = 0 To 3
                ' The rotated offsets are divided by Gl_Pro_LonMparPixel and Gl_Pro_LatMparPixel
                ' before the centre is added. PointF stores Singles, so the corners keep less
                ' precision than the Double inputs.
                PointsPiste(k).X = (PointsPiste(k).X / Gl_Pro_LonMparPixel) + XCenterRef
                PointsPiste(k).Y = (PointsPiste(k).Y / Gl_Pro_LatMparPixel) + YCenterRef
            Next k
            jtb = Sais_TbRt(Jrt).PtrDeb
            Sais_TbRtPt(jtb).X = PointsPiste(0).X
            Sais_TbRtPt(jtb).Y = PointsPiste(0).Y       'affectation dans la Tb sais_Rt car svt upd de Pic.aff_coord
            jtb = jtb + 1
            Sais_TbRtPt(jtb).X = PointsPiste(1).X
            Sais_TbRtPt(jtb).Y = PointsPiste(1).Y
            jtb = jtb + 1
            Sais_TbRtPt(jtb).X = PointsPiste(2).X
            Sais_TbRtPt(jtb).Y = PointsPiste(2).Y   'affectation dans la Tb sais_Rt car svt upd de Pic.aff_coord
            jtb = jtb + 1
            Sais_TbRtPt(jtb).X = PointsPiste(3).X
            Sais_TbRtPt(jtb).Y = PointsPiste(3).Y   'affectation dans la Tb sais_Rt car svt upd de Pic.aff_coord

        End With
    End Sub

    ''' <summary>
    ''' Creates a new E_Piste curve from the default descriptor Gl_Piste_Apt. The curve entry gets
    ''' the next curve number and its own copy of the descriptor, and is marked in progress and
    ''' selected. Four points are appended at consecutive indexes and linked through PtrPrec and
    ''' PtrSuiv, with 0 at both ends. PSais_Mod_4_pts_Piste then sets their positions around the
    ''' descriptor's centre, which requires this consecutive layout.
    ''' </summary>
    Public Sub PSais_Creat_Piste_Sur_New_Projet()
        Dim ptrPt As Integer


        Gl_S_Piste = Gl_Piste_Apt
        Gl_TypeObjet = TypeObjet.E_Piste

        Call Sais_RedimRt(1)        ' prealloc
        Sais_JMaxRt = Sais_JMaxRt + 1   'la boucle peut deborder  



        Sais_RtNr_Max = Sais_RtNr_Max + 1
        Sais_Rt_Fl_EnCours = 1
        Sais_RtPtrEnCours = Sais_JMaxRt
        Sais_TbRt(Sais_JMaxRt).Nr = Sais_RtNr_Max      'stock le nr CRB dans la table
        Sais_TbRt(Sais_JMaxRt).TypeObjet = Gl_TypeObjet
        Call PSais_Add_NewDescrLig(Gl_TypeObjet, ptrPt)          'creer un descr
        Sais_TbRt(Sais_JMaxRt).PtrDescr = ptrPt
        Sais_TbRt(Sais_JMaxRt).NbPts = 0
        ' Capacity is checked before each point index is taken, so every JMaxRtPt + 1 written
        ' below exists.
        Call Sais_RedimRtPt(0)
        Call PSais_AddRtMult(Sais_JMaxRt)        '(0 si au premier pt, la crbe est tjrs en cours donc ds tbltmult)

        '1er pt de la piste
        Sais_JMaxRtPt = Sais_JMaxRtPt + 1
        Sais_TbRt(Sais_JMaxRt).PtrDeb = Sais_JMaxRtPt
        Sais_TbRt(Sais_JMaxRt).PtrFin = Sais_JMaxRtPt
        Sais_RtPt_Ptr_EnCours = Sais_JMaxRtPt
        Sais_TbRtPt(Sais_JMaxRtPt).PtrPrec = 0
        Sais_TbRtPt(Sais_JMaxRtPt).PtrSuiv = 0
        Sais_TbRtPt(Sais_JMaxRtPt).X = 0
        Sais_TbRtPt(Sais_JMaxRtPt).Y = 0
        Sais_TbRt(Sais_JMaxRt).NbPts = Sais_TbRt(Sais_JMaxRt).NbPts + 1

        '2eme pt
        Call Sais_RedimRtPt(0)
        Sais_JMaxRtPt = Sais_JMaxRtPt + 1
        Sais_TbRtPt(Sais_JMaxRtPt).X = 0
        Sais_TbRtPt(Sais_JMaxRtPt).Y = 0
        ' Links the new point after the previous last one and moves PtrFin to it, so the walk from
        ' PtrDeb along PtrSuiv ends at this point.
        Sais_TbRtPt(Sais_RtPt_Ptr_EnCours).PtrSuiv = Sais_JMaxRtPt
        Sais_TbRtPt(Sais_JMaxRtPt).PtrPrec = Sais_RtPt_Ptr_EnCours
        Sais_TbRtPt(Sais_JMaxRtPt).PtrSuiv = 0
        Sais_TbRt(Sais_RtPtrEnCours).PtrFin = Sais_JMaxRtPt
        Sais_RtPt_Ptr_EnCours = Sais_JMaxRtPt
        Sais_TbRt(Sais_JMaxRt).NbPts = Sais_TbRt(Sais_JMaxRt).NbPts + 1

        '3eme pt
        Call Sais_RedimRtPt(0)
        Sais_JMaxRtPt = Sais_JMaxRtPt + 1
        Sais_TbRtPt(Sais_JMaxRtPt).X = 0
        Sais_TbRtPt(Sais_JMaxRtPt).Y = 0
        Sais_TbRtPt(Sais_RtPt_Ptr_EnCours).PtrSuiv = Sais_JMaxRtPt
        Sais_TbRtPt(Sais_JMaxRtPt).PtrPrec = Sais_RtPt_Ptr_EnCours
        Sais_TbRtPt(Sais_JMaxRtPt).PtrSuiv = 0
        Sais_TbRt(Sais_RtPtrEnCours).PtrFin = Sais_JMaxRtPt
        Sais_RtPt_Ptr_EnCours = Sais_JMaxRtPt
        Sais_TbRt(Sais_JMaxRt).NbPts = Sais_TbRt(Sais_JMaxRt).NbPts + 1

        '4eme pt
        Call Sais_RedimRtPt(0)
        Sais_JMaxRtPt = Sais_JMaxRtPt + 1
        Sais_TbRtPt(Sais_JMaxRtPt).X = 0
        Sais_TbRtPt(Sais_JMaxRtPt).Y = 0
        Sais_TbRtPt(Sais_RtPt_Ptr_EnCours).PtrSuiv = Sais_JMaxRtPt
        Sais_TbRtPt(Sais_JMaxRtPt).PtrPrec = Sais_RtPt_Ptr_EnCours
        Sais_TbRtPt(Sais_JMaxRtPt).PtrSuiv = 0
        Sais_TbRt(Sais_RtPtrEnCours).PtrFin = Sais_JMaxRtPt
        Sais_RtPt_Ptr_EnCours = Sais_JMaxRtPt
        Sais_TbRt(Sais_JMaxRt).NbPts = Sais_TbRt(Sais_JMaxRt).NbPts + 1

        'calcul des 4 pts de la piste autour de son centre
        Call PSais_Mod_4_pts_Piste(Sais_JMaxRt, Gl_S_Piste.XBmpRefCenter, Gl_S_Piste.YBmpRefCenter)

    End Sub
End Module
