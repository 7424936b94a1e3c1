''' <summary>
''' Converts and formats geographic coordinates, and maps bitmap pixels to latitude and longitude
''' through UTM metres. Text made of a hemisphere letter plus degrees:minutes:seconds is parsed into
''' signed decimal degrees, and decimal degrees are formatted back either as D:M:S or as degrees
''' with decimal minutes. Sp_latLon2UTM and Sp_UTM2LatLon convert between WGS-84 latitude/longitude
''' and UTM values with zone text such as "31U". Sp_DiffUTM and Sp_CalcDist_XY_UTM shift points and
''' measure offsets in metres across hemispheres and zones. Com_CalcDimBmp_Center ties these
''' together through the shared Gl_Tmp_Pro_ globals: it derives the bitmap corners from a known
''' centre point, or metres per pixel and the centre from two known corner points.
''' </summary>
Module SysFS
    ''' <summary>
    ''' Parses a longitude written as W or E followed by degrees:minutes:seconds, e.g. "W010:15:36",
    ''' into signed decimal degrees in LonDec. On any format or range error FlErr becomes 1 and
    ''' LonDec is left as it was; a lone letter gives 0.
    ''' </summary>
    Sub SysFs_Conv_Saisie_Lon(ByRef WIn As String, ByRef LonDec As Double, ByRef FlErr As Integer)
        Dim i As Integer
        Dim lgw As Integer
        Dim lonDegre, LonMinut, LonSeconde As Double
        Dim WErrIn As String
        Dim deb As Integer
        Dim WWin As String

        FlErr = 0
        WWin = Trim(WIn)
        lgw = Len(WWin)
        ' Jumps over the shared error exit; every failure below jumps back to Err0, which sets
        ' FlErr and leaves before LonDec is assigned.
        GoTo Suite


Err0:
        FlErr = 1
        Exit Sub


Suite:

        lonDegre = 0
        LonMinut = 0
        LonSeconde = 0

        ' verif 1er caractère = W ou E
        If (Mid(WWin, 1, 1) <> "W") And ((Mid(WWin, 1, 1) <> "E")) Then
            GoTo Err0
        End If

        deb = 1
        If Not (lgw = 1) Then
            ' recup Degre
            i = InStr(2, WWin, ":")
            ' The first colon is searched from position 2, and i - deb < 2 rejects an empty degree
            ' field such as "E:10:20"; a missing colon is also an error.
            If (i = 0) Or (i - deb < 2) Then
                GoTo Err0
            End If
            ' Val reads only the leading number of the field, so non-numeric text becomes 0
            ' instead of failing.
            lonDegre = Val(Mid(WWin, deb + 1, i - 1 - deb))
            deb = i
            ' Degrees must be 0 to 180; the sign comes only from the letter.
            If (lonDegre < 0) Or (Math.Abs(lonDegre) > 180) Then
                GoTo Err0
            End If
            ' A colon in the last position means no minutes or seconds follow.
            If (i = lgw) Then
                GoTo Err0
            End If
            ' recup Minutes
            i = InStr(deb + 1, WWin, ":")
            If (i = 0) Or (i - deb < 2) Then
                GoTo Err0
            End If
            LonMinut = Val(Mid(WWin, deb + 1, i - 1 - deb))
            deb = i
            ' Minutes accept 0 to 60 inclusive, and so do seconds below.
            If (LonMinut < 0) Or (Math.Abs(LonMinut) > 60) Then
                GoTo Err0
            End If
            If (i = lgw) Then
                GoTo Err0
            End If
            ' recup Secondes
            WErrIn = Mid(WWin, deb + 1, lgw - deb)
            LonSeconde = PVal(WErrIn)
            If (LonSeconde < 0) Or (Math.Abs(LonSeconde) > 60) Then
                GoTo Err0
            End If
        End If

        ' Worked example: "W010:15:36" gives 10 + 15/60 + 36/3600 = 10.26, scaled to 10,260,000
        ' for CV_Dble_CLng and divided back, so the value is handled in millionths of a degree.
        LonDec = (lonDegre + (LonMinut / 60) + (LonSeconde / 3600)) * 1000000
        LonDec = CV_Dble_CLng(LonDec)
        LonDec = (LonDec / 1000000)
        ' Any letter but E (only W reaches here) makes the result negative, so the example ends as
        ' -10.26.
        If Not (Mid(WWin, 1, 1) = "E") Then
            LonDec = -LonDec
        End If
    End Sub


    ''' <summary>
    ''' Same parsing as SysFs_Conv_Saisie_Lon, applied to latitude: N or S, degrees limited to
    ''' 0..90, south negative. For example, "S33:52:12" gives 33 + 52/60 + 12/3600 = 33.87, returned
    ''' as -33.87.
    ''' </summary>
    Sub SysFS_Conv_Saisie_Lat(ByRef WIn As String, ByRef LatDec As Double, ByRef FlErr As Integer)
        Dim i As Integer
        Dim lgw As Integer
        Dim latDegre, LatMinut, LatSeconde As Double
        Dim WErrIn As String
        Dim deb As Integer
        Dim WWin As String

        FlErr = 0
        WWin = Trim(WIn)
        lgw = Len(WWin)
        GoTo Suite


Err0:
        FlErr = 1
        Exit Sub


Suite:

        latDegre = 0
        LatMinut = 0
        LatSeconde = 0

        ' verif 1er caractère = N ou S
        If (Mid(WWin, 1, 1) <> "N") And ((Mid(WWin, 1, 1) <> "S")) Then
            GoTo Err0
        End If

        deb = 1
        If Not (lgw = 1) Then
            ' recup Degre
            i = InStr(2, WWin, ":")
            If (i = 0) Or (i - deb < 2) Then
                GoTo Err0
            End If
            latDegre = Val(Mid(WWin, deb + 1, i - 1 - deb))
            deb = i
            ' Degrees above 90 are rejected; the sign only ever comes from the letter.
            If (latDegre < 0) Or (Math.Abs(latDegre) > 90) Then
                GoTo Err0
            End If
            If (i = lgw) Then
                GoTo Err0
            End If
            ' recup Minutes
            i = InStr(deb + 1, WWin, ":")
            If (i = 0) Or (i - deb < 2) Then
                GoTo Err0
            End If
            LatMinut = Val(Mid(WWin, deb + 1, i - 1 - deb))
            deb = i
            If (LatMinut < 0) Or (Math.Abs(LatMinut) > 60) Then
                GoTo Err0
            End If
            If (i = lgw) Then
                GoTo Err0
            End If
            ' recup Secondes
            WErrIn = Mid(WWin, deb + 1, lgw - deb)
            LatSeconde = PVal(WErrIn)
            If (LatSeconde < 0) Or (Math.Abs(LatSeconde) > 60) Then
                GoTo Err0
            End If
        End If

        LatDec = (latDegre + (LatMinut / 60) + (LatSeconde / 3600)) * 1000000
        LatDec = CV_Dble_CLng(LatDec)
        LatDec = (LatDec / 1000000)

        If Not (Mid(WWin, 1, 1) = "N") Then
            LatDec = -LatDec
        End If
    End Sub


    ''' <summary>
    ''' Converts a latitude difference in degrees to metres at a fixed 110,946.258 m per degree;
    ''' 0.01° gives about 1,109.46 m, and the sign of DifLat carries through.
    ''' </summary>
    Sub SysFs_DistLat_2pts_m(ByRef DifLat As Double, ByRef DistM As Double)
        DistM = 110946.258 * DifLat
    End Sub

    Sub SysFs_DistLon_2Pts_m(ByRef lat As Double, ByRef DifLon As Double, ByRef DistM As Double)

        ' Scales the equatorial 111,319.491 m per degree of longitude by cos(lat), with lat in
        ' degrees; at 60° one degree gives about 55,659.7 m.
        DistM = 111319.491 * DifLon * Math.Cos(lat * Math.PI / 180)

    End Sub


    ''' <summary>
    ''' Joins a high and a low 32-bit word into one Double: DWHI is the whole part and DWLO / 2^32
    ''' the fraction. For a negative DWHI the fraction is subtracted so it extends the magnitude;
    ''' DWHI = -2 with DWLO = 2,147,483,648 gives -2.5.
    ''' </summary>
    Sub Syc_ConfDWDW(ByRef DWHI As Long, ByRef DWLO As Long, ByRef OutDbl As Double)
        Dim DblLo As Double
        DblLo = (DWLO / 4294967296.0#)
        If (DWHI < 0) Then
            OutDbl = DWHI - DblLo 'dwHi + (dwLo / <# authorized overflow 4 294 967 296
        Else
            OutDbl = DWHI + DblLo 'dwHi + (dwLo / <# authorized overflow 4 294 967 296
        End If
    End Sub


    ''' <summary>
    ''' Turns the combined words into degrees at 2^32 units per full turn, so a combined value of
    ''' 1,073,741,824 (2^30) gives 90°.
    ''' </summary>
    Function SysFS_RecupFS_Lon(ByRef DWHI As Long, ByRef DWLO As Long) As Double
        Dim reslon As Double
        Dim resDbl As Double
        Call Syc_ConfDWDW(DWHI, DWLO, resDbl)
        reslon = (resDbl / 4294967296.0#) * 360.0#
        SysFS_RecupFS_Lon = reslon
    End Function


    ''' <summary>
    ''' Scales the combined words so that 10,001,750 units give 90°; 5,000,875 gives 45°.
    ''' </summary>
    Function SysFS_RecupFS_Lat(ByRef DWHI As Long, ByRef DWLO As Long) As Double
        Dim reslat As Double
        Dim resDbl As Double
        Call Syc_ConfDWDW(DWHI, DWLO, resDbl)
        reslat = (resDbl / 10001750.0#) * 90.0#
        SysFS_RecupFS_Lat = reslat
    End Function


    ''' <summary>
    ''' PosFin is the 1-based position of the first line feed in InEnr, or 0 when there is none.
    ''' </summary>
    Sub Cv_RechFinEnrChr10(ByRef InEnr As String, ByRef PosFin As Integer)
        PosFin = InStr(1, InEnr, Chr(10))
    End Sub

    ''' <summary>
    ''' Formats decimal degrees as "N" or "S" followed by DD:MM:SS.ssss, with zero counted as north.
    ''' Seconds are rounded to four decimals before the minutes are split out. With SYST.Mth_PartEnt
    ''' giving 48 for 48.8566, 0.8566 × 3600 = 3083.76 s, which is 51 min and 23.76 s, so the text
    ''' is "N48:51:23.7600".
    ''' </summary>
    Function Com_TrStrLat(ByRef Lat As Double) As String
        Dim StrLatConv As String
        Dim Secondes As Double
        Dim Degres As Integer
        Dim minutes As Integer
        Dim LatSign As Short
        Dim OffSet As Short
        Dim LatTrav As Double

        LatSign = Math.Sign(Lat)
        LatTrav = Math.Abs(Lat)
        Degres = CInt(SYST.Mth_PartEnt(LatTrav))
        Secondes = Math.Round((LatTrav - Degres) * 3600.0#, 4)

        minutes = CInt(SYST.Mth_PartEnt(Secondes / 60))
        Secondes = Secondes - (minutes * 60)

        If LatSign = -1 Then
            StrLatConv = "S"
        Else
            StrLatConv = "N"
        End If

        StrLatConv = StrLatConv & String.Format("{0:00}", Degres) & ":" & String.Format("{0:00}", minutes) & ":" & String.Format("{0:00.0000}", Secondes)

        ' String.Format follows the current culture, which may write the seconds with a decimal
        ' comma; that single comma is turned into a dot so the output always uses a dot.
        OffSet = InStr(1, StrLatConv, ",", CompareMethod.Text)
        If OffSet Then
            Mid(StrLatConv, OffSet, 1) = "."
        End If

        Com_TrStrLat = StrLatConv
    End Function

    ''' <summary>
    ''' Same as Com_TrStrLat for longitude, with "W" for negative values, "E" otherwise, and
    ''' three-digit degrees; -2.5 gives "W002:30:00.0000".
    ''' </summary>
    Function Com_TrStrLon(ByRef Lon As Double) As String
        Dim StrLonConv As String
        Dim Secondes As Double
        Dim Degres As Integer
        Dim minutes As Integer
        Dim lonSign As Short
        Dim offset As Short
        Dim Lontrav As Double
        Dim s As String

        lonSign = Math.Sign(Lon)
        Lontrav = Math.Abs(Lon)

        Degres = CInt(SYST.Mth_PartEnt(Lontrav))
        Secondes = Math.Round((Lontrav - Degres) * 3600.0#, 4)

        minutes = CInt(SYST.Mth_PartEnt(Secondes / 60))
        Secondes = Secondes - (minutes * 60)


        If lonSign = -1 Then
            StrLonConv = "W"
        Else
            StrLonConv = "E"
        End If

        StrLonConv = StrLonConv & String.Format("{0:000}", Degres) & ":" & String.Format("{0:00}", minutes) & ":" & String.Format("{0:00.0000}", Secondes)

        offset = InStr(1, StrLonConv, ",", CompareMethod.Text)
        If offset Then
            Mid(StrLonConv, offset, 1) = "."
        End If

        Com_TrStrLon = StrLonConv
    End Function

    ''' <summary>
    ''' Formats longitude as a hemisphere letter, unpadded degrees, "*", decimal minutes with four
    ''' places and a closing "'". For -2.5, the total is 150 minutes, 150 Mod 60 = 30 and degrees
    ''' are (150 - 30) / 60 = 2, so the text is "W2*30.0000'". No comma is replaced here, so the
    ''' decimal separator follows the current culture.
    ''' </summary>
    Function Com_TrStrLonMil(ByRef Lon As Double) As String
        Dim s As String
        Dim LonTrav As Double
        Dim loncar As Double
        Dim MinTrav As Double
        Dim TotMin As Double
        Dim Deg As Integer
        Dim Min As Integer
        Dim lonSign As Short


        lonSign = Math.Sign(Lon)
        LonTrav = Math.Abs(Lon)

        loncar = LonTrav * 60

        MinTrav = loncar Mod 60

        'recup degres
        Deg = CInt(((loncar - MinTrav) / 60))

        TotMin = loncar - (Deg * 60)
        If TotMin < 0 Then
            TotMin = TotMin + 60
            Deg = Deg - 1
        End If

        s = ""

        If lonSign = -1 Then
            s = s & "W"
        Else
            s = s & "E"
        End If

        s = s & String.Format("{0:##0}", Deg) & "*" & String.Format("{0:#0.0000}", TotMin) & "'"
        Return s
    End Function

    ''' <summary>
    ''' Latitude counterpart of Com_TrStrLonMil, using N or S. For 45.25, the total is 2715 minutes
    ''' with a remainder of 15, giving 45 degrees and "N45*15.0000'".
    ''' </summary>
    Function Com_TrStrLatMil(ByRef Lat As Double) As String
        Dim s As String
        Dim LatTrav As Double
        Dim latcar As Double
        Dim MinTrav As Double
        Dim TotMin As Double
        Dim Deg As Integer
        Dim Min As Integer
        Dim latSign As Short


        latSign = Math.Sign(Lat)
        LatTrav = Math.Abs(Lat)

        latcar = LatTrav * 60

        MinTrav = latcar Mod 60

        'recup degres
        Deg = CInt(((latcar - MinTrav) / 60))

        TotMin = latcar - (Deg * 60)
        If TotMin < 0 Then
            TotMin = TotMin + 60
            Deg = Deg - 1
        End If

        If latSign = -1 Then
            s = "S"
        Else
            s = "N"
        End If

        s = s & String.Format("{0:##0}", Deg) & "*" & String.Format("{0:#0.0000}", TotMin) & "'"

        Return s
    End Function

    ''' <summary>
    ''' Links the bitmap to the ground through the shared Gl_Tmp_Pro_ globals. Pixel Y counts down
    ''' from the top row, and the UTM origin is the bottom-left pixel (0, HauteurBmpIn - 1). The
    ''' result is False only in the two-point branch when the points are badly placed, and then no
    ''' global is changed.
    ''' </summary>
    Function Com_CalcDimBmp_Center() As Boolean
        Dim ResBool As Boolean
        Dim latLaPtOuest, LonLePtOuest, lattgPtEst, lontgPtEst As Double
        Dim UtmXptO, UTMYptO, UtmXptE, UTMYptE As Double
        Dim IUTMX, IUTMY, DYNSOUTM, DXEWUTM As Double
        Dim UtmXptOV, UTMYptOV, UTMXptEV, UTMYptEV As Double
        Dim IUTMXV, IUTMYV, DYNSOUTMV, DXEWUTMV As Double
        Dim zonO, ZonE As String
        Dim xO, Yo, XE, Ye As Double
        Dim DeltxOTrack, DeltYOTrack As Double


        ResBool = True

        ' Centre mode: the centre track's lat/lon, its pixel position and both metres-per-pixel
        ' values must already be set; the corners are computed from them.
        If Gl_Tmp_Pro_Chk_CenterCadrage Then
            Sp_latLon2UTM(Gl_Tmp_Pro_LatDecCenterTrack, Gl_Tmp_Pro_LonDecCenterTrack, Gl_Tmp_Pro_UTMxCenterTrack, Gl_Tmp_Pro_UTMyCenterTrack, Gl_Tmp_Pro_UTMzoneCenterTrack)
            DeltxOTrack = -(Gl_Tmp_Pro_XCenterTrack * Gl_Tmp_Pro_LonMparPixel)
            ' Moves from the centre pixel to the origin: XCenterTrack pixels west and (H - 1 -
            ' YCenterTrack) rows south. With H = 100, Y = 40 and 2 m per pixel, that is 59 rows,
            ' or 118 m south.
            DeltYOTrack = -((Gl_Tmp_Pro_HauteurBmpIn - 1 - Gl_Tmp_Pro_YCenterTrack) * Gl_Tmp_Pro_LatMparPixel)
            Sp_DiffUTM(Gl_Tmp_Pro_UTMxCenterTrack, Gl_Tmp_Pro_UTMyCenterTrack, Gl_Tmp_Pro_UTMzoneCenterTrack, DeltxOTrack, DeltYOTrack, Gl_Tmp_Pro_UTMxOrig, Gl_Tmp_Pro_UTMyOrig, Gl_Tmp_Pro_UTMzoneOrig)

            ' The west point is fixed at the top-left pixel and the east point at the bottom-right
            ' one.
            Gl_Tmp_Pro_XptOuest = 0
            Gl_Tmp_Pro_YptOuest = 0
            Gl_Tmp_Pro_XptEst = Gl_Tmp_Pro_LargeurBmpIn - 1
            Gl_Tmp_Pro_YptEst = Gl_Tmp_Pro_HauteurBmpIn - 1

            Sp_LatLonRefPixel(Gl_Tmp_Pro_XptOuest, Gl_Tmp_Pro_YptOuest, Gl_Tmp_Pro_UTMxOrig, Gl_Tmp_Pro_UTMyOrig, Gl_Tmp_Pro_UTMzoneOrig, Gl_Tmp_Pro_HauteurBmpIn, Gl_Tmp_Pro_LatMparPixel, Gl_Tmp_Pro_LonMparPixel, Gl_Tmp_Pro_LatDecPtOuest, Gl_Tmp_Pro_LonDecPtOuest)
            Sp_LatLonRefPixel(Gl_Tmp_Pro_XptEst, Gl_Tmp_Pro_YptEst, Gl_Tmp_Pro_UTMxOrig, Gl_Tmp_Pro_UTMyOrig, Gl_Tmp_Pro_UTMzoneOrig, Gl_Tmp_Pro_HauteurBmpIn, Gl_Tmp_Pro_LatMparPixel, Gl_Tmp_Pro_LonMparPixel, Gl_Tmp_Pro_LatDecPtEst, Gl_Tmp_Pro_LonDecPtEst)

        Else
            ' Corner mode: the west and east reference pixels and their lat/lon are known; metres
            ' per pixel and the centre are derived from them.
            xO = Gl_Tmp_Pro_XptOuest
            Yo = Gl_Tmp_Pro_YptOuest
            XE = Gl_Tmp_Pro_XptEst
            Ye = Gl_Tmp_Pro_YptEst
            latLaPtOuest = Gl_Tmp_Pro_LatDecPtOuest
            LonLePtOuest = Gl_Tmp_Pro_LonDecPtOuest
            lattgPtEst = Gl_Tmp_Pro_LatDecPtEst
            lontgPtEst = Gl_Tmp_Pro_LonDecPtEst

            ' The west point must lie strictly left of, above (smaller Y) and north of the east
            ' point, and west of it in longitude; otherwise the result is False.
            If ((LonLePtOuest >= lontgPtEst) Or (xO >= XE)) Then
                ResBool = False
            ElseIf (Yo = Ye) Then
                ResBool = False
            ElseIf (Yo > Ye) Then
                ResBool = False
            ElseIf (latLaPtOuest <= lattgPtEst) Then
                ResBool = False
            Else
                zonO = ""
                ZonE = ""
                Sp_latLon2UTM(latLaPtOuest, LonLePtOuest, UtmXptO, UTMYptO, zonO)
                Sp_latLon2UTM(lattgPtEst, lontgPtEst, UtmXptE, UTMYptE, ZonE)
                ' DX and DY are east minus west in metres, with zone changes handled by
                ' Sp_CalcDist_XY_UTM. DY is negative because the west point is the northern one,
                ' hence the Math.Abs below.
                Sp_CalcDist_XY_UTM(UtmXptE, UTMYptE, ZonE, UtmXptO, UTMYptO, zonO, DXEWUTM, DYNSOUTM)
                Gl_Tmp_Pro_LatMparPixel = Math.Abs(DYNSOUTM / (Ye - Yo))
                ' For example, 1,000 m across 500 pixels (xO = 10, XE = 510) gives 2 m per pixel.
                Gl_Tmp_Pro_LonMparPixel = Math.Abs(DXEWUTM / (XE - xO))
                DeltxOTrack = -(xO * Gl_Tmp_Pro_LonMparPixel)
                DeltYOTrack = -((Gl_Tmp_Pro_HauteurBmpIn - 1 - Yo) * Gl_Tmp_Pro_LatMparPixel)
                ' The origin is derived from the west point in the same way the other branch
                ' derives it from the centre, and then the centre pixel is mapped back to lat/lon.
                Sp_DiffUTM(UtmXptO, UTMYptO, zonO, DeltxOTrack, DeltYOTrack, Gl_Tmp_Pro_UTMxOrig, Gl_Tmp_Pro_UTMyOrig, Gl_Tmp_Pro_UTMzoneOrig)
                Sp_LatLonRefPixel(Gl_Tmp_Pro_XCenterTrack, Gl_Tmp_Pro_YCenterTrack, Gl_Tmp_Pro_UTMxOrig, Gl_Tmp_Pro_UTMyOrig, Gl_Tmp_Pro_UTMzoneOrig, Gl_Tmp_Pro_HauteurBmpIn, Gl_Tmp_Pro_LatMparPixel, Gl_Tmp_Pro_LonMparPixel, Gl_Tmp_Pro_LatDecCenterTrack, Gl_Tmp_Pro_LonDecCenterTrack)

            End If
        End If

        Com_CalcDimBmp_Center = ResBool
    End Function

    ''' <summary>
    ''' Forward UTM on WGS-84 (semi-major axis 6,378,137 m, scale k0 0.9996). It returns the easting
    ''' with a 500,000 m false easting, the northing with 10,000,000 m added south of the equator,
    ''' and the zone as two digits plus a band letter, e.g. "31U". Zones here are plain 6° strips,
    ''' without the Norway or Svalbard rules that Sp_LatLon_UTM_Ref_180 applies.
    ''' </summary>
    Sub Sp_latLon2UTM(ByRef Lat As Double, ByRef Lon As Double, ByRef UTMx As Double, ByRef UTMy As Double, ByRef UTMzone As String)
        Dim k0, Lath, Lonh, a, eccSquared, lonOrigin, N, LonTemp, LonRad, LatRad, eccPrimeSquared As Double
        Dim ZoneNumber As Integer
        Dim UTMeasting As Double
        Dim UTMnorthing As Double
        Dim M, T, C, A2, A3, A4, A5 As Double
        Dim p As Double

        a = 6378137
        eccSquared = 0.00669438
        k0 = 0.9996

        ' Folds longitude into the range -180..180, so 190 becomes -170.
        LonTemp = (Lon + 180) - SYST.Mth_PartEnt((Lon + 180) / 360) * 360 - 180 ' -180.00 .. 179.9
        LatRad = Lat * Math.PI / 180
        LonRad = LonTemp * Math.PI / 180

        ' For example, 2.35° gives 182.35 / 6 = 30.39, so zone 31 with a central meridian of 3°.
        ZoneNumber = CInt(SYST.Mth_PartEnt((LonTemp + 180) / 6) + 1)

        lonOrigin = (ZoneNumber - 1) * 6 - 180 + 3  ' +3 puts origin in middle of zone
        Lonh = lonOrigin * Math.PI / 180

        'copmpute the UTM Zone from the latitude and longitude
        UTMzone = Format$(ZoneNumber, "00") & Sp_UTMLetter(Lat)


        eccPrimeSquared = (eccSquared) / (1 - eccSquared)

        ' N is unitless here; it is multiplied by a in the easting and northing formulas.
        N = 1 / Math.Sqrt(1 - eccSquared * Math.Sin(LatRad) * Math.Sin(LatRad))
        T = Math.Tan(LatRad) * Math.Tan(LatRad)
        C = eccPrimeSquared * Math.Cos(LatRad) * Math.Cos(LatRad)
        A2 = Math.Cos(LatRad) * (LonRad - Lonh)

        ' M is the meridian arc from the equator divided by a; it is scaled by k0 * a in the
        ' northing.
        M = ((1 - eccSquared / 4 - 3 * eccSquared * eccSquared / 64 - 5 * eccSquared * eccSquared * eccSquared / 256) * LatRad - (3 * eccSquared / 8 + 3 * eccSquared * eccSquared / 32 + 45 * eccSquared * eccSquared * eccSquared / 1024) * Math.Sin(2 * LatRad) + (15 * eccSquared * eccSquared / 256 + 45 * eccSquared * eccSquared * eccSquared / 1024) * Math.Sin(4 * LatRad) - (35 * eccSquared * eccSquared * eccSquared / 3072) * Math.Sin(6 * LatRad))

        UTMx = CDbl(k0 * N * a * (A2 + (1 - T + C) * A2 * A2 * A2 / 6 + (5 - 18 * T + T * T + 72 * C - 58 * eccPrimeSquared) * A2 * A2 * A2 * A2 * A2 / 120) + 500000)

        UTMy = CDbl(k0 * a * (M + N * Math.Tan(LatRad) * (A2 * A2 / 2 + (5 - T + 9 * C + 4 * C * C) * A2 * A2 * A2 * A2 / 24 + (61 - 58 * T + T * T + 600 * C - 330 * eccPrimeSquared) * A2 * A2 * A2 * A2 * A2 * A2 / 720)))

        ' A latitude of exactly 0° is treated as north.
        If Lat < 0 Then UTMy = UTMy + 10000000 ' on 10 millions meters in horiz to get the Southern hemisphere

    End Sub

    Function Sp_UTMLetter(ByRef lat As Double) As Char
        ' This routine determines the correct UTM letter designator for the given latitude
        ' returns Z if latitude is outside the UTM limits of 84N to 80S
        Dim Letter As Char
        If (lat > 84) Or (lat < -80) Then
            Letter = "Z" ' This is here as an error flag to show that the Latitude is outside the UTM limits
        ElseIf (lat >= 72) Then
            Letter = "X"
        ElseIf (lat >= 64) Then
            Letter = "W"
        ElseIf (lat >= 56) Then
            Letter = "V"
        ElseIf (lat >= 48) Then
            Letter = "U"
        ElseIf (lat >= 40) Then
            Letter = "T"
        ElseIf (lat >= 32) Then
            Letter = "S"
        ElseIf (lat >= 24) Then
            Letter = "R"
        ElseIf (lat >= 16) Then
            Letter = "Q"
        ElseIf (lat >= 8) Then
            Letter = "P"
        ElseIf (lat >= 0) Then
            Letter = "N"
        ElseIf (lat >= -8) Then
            Letter = "M"
        ElseIf (lat >= -16) Then
            Letter = "L"
        ElseIf (lat >= -24) Then
            Letter = "K"
        ElseIf (lat >= -32) Then
            Letter = "J"
        ElseIf (lat >= -40) Then
            Letter = "H"
        ElseIf (lat >= -48) Then
            Letter = "G"
        ElseIf (lat >= -56) Then
            Letter = "F"
        ElseIf (lat >= -64) Then
            Letter = "E"
        ElseIf (lat >= -72) Then
            Letter = "D"
        Else
            Letter = "C"
        End If

        Sp_UTMLetter = Letter
    End Function

    ''' <summary>
    ''' Inverse UTM on the same ellipsoid. It reads the zone number and letter from the zone text,
    ''' removes the false easting and, for letters below "N", the 10,000,000 m false northing. It
    ''' then computes the footpoint latitude phi1 and applies the series corrections, returning
    ''' degrees. The parameters are ByVal, so the caller's values are not altered.
    ''' </summary>
    Sub Sp_UTM2LatLon(ByVal UTMx As Double, ByVal UTMy As Double, ByVal UTMzone As String, ByRef Lat As Double, ByRef Lon As Double)
        Dim k0, deg, phi1, x, y, f, e, e1, m1, r, cc, lon0, N, T, C, D As Double
        Dim lat1 As Double

        Dim ZoneNumber As Integer
        Dim ZoneLetter As Char
        Dim NorthernHemisphere As Integer  ' 1 for northern hemispher, 0 for southern

        Dim M, u, LatRad, LonRad, e0, e1M, e2M, e2, a, b As Double
        Dim p, q As Double


        'I refer to the original algorithm as
        'RU2 = Lon0, rad
        'D2  = Northing, m
        'E2  = Easting, m
        k0 = 0.9996
        ' WGS-84 elipsoid parameters
        'a2  = A1 = RE = 6378137 'WWD6370997 'semi-major axis, 6,378,137m in WGS-84,
        a = 6378137 ' RE = 6378137 'WWD6370997 'semi-major axis, 6,378,137m in WGS-84,
        'b2  = B1 = RP = 6356752.3142
        e2 = 0.00669438 ' 2E = 1-(b2/a2)^2 'square of eccentricity of the earth
        e0 = (1 - Math.Sqrt(1 - e2)) / (1 + Math.Sqrt(1 - e2))

        x = UTMx - 500000 ' remove 500,000 meter offset for longitude, E2 - FE (700000)
        y = UTMy 'E1 ' For Southern hemisphere * remove 10,000,000 meter offset used for Southern Hemisphere, this has to be a modification depending of site, N2 - FN (0)


        'separate the UCMzone number and the Northern Letter
        If Len(UTMzone) = 2 Then
            ZoneNumber = CInt(Val(Mid(UTMzone, 1, 1)))
            ZoneLetter = Mid(UTMzone, 2, 1)
        Else
            ZoneNumber = CInt(Val(Mid(UTMzone, 1, 2)))
            ZoneLetter = Mid(UTMzone, 3, 1)
        End If
        'setting: refernace position 180 Longitdute
        If ZoneLetter >= "N" Then
            NorthernHemisphere = 1 ' point is in northern hemisphere
        Else
            NorthernHemisphere = 0 ' point is in southern hemisphere
            y -= 10000000 ' remove 10,000,000 meter offset used for southern hemisphere
        End If


        'deg To remove Zone  = (zone * 6) - 180 +3 Degree  'Zone 0 default is '177W-183W, Origin Zone is 177 plus 3 in center
        lon0 = (ZoneNumber - 1) * 6 - 180 + 3   '- 180 ' -3 shift from 177W to 0 for degree reference.

        'New computation (1/2)
        '*******************************************************************************'
        e = e2 / (1 - e2)

        M = y / k0
        m1 = M / (a * (1 - e2 / 4 - 3 * e2 * e2 / 64 - 5 * e2 * e2 * e2 / 256))

        ' phi1 is the latitude whose meridian arc matches the northing, obtained from the series
        ' in e0.
        phi1 = m1 + (3 * e0 / 2 - 27 * e0 * e0 * e0 / 32) * Math.Sin(2 * m1) + (21 * e0 * e0 / 16 - 55 * e0 * e0 * e0 * e0 / 32) * Math.Sin(4 * m1) + (151 * e0 * e0 * e0 / 96) * Math.Sin(6 * m1)
        lat1 = phi1 * 180 / Math.PI

        N = a / Math.Sqrt(1 - e2 * Math.Sin(phi1) * Math.Sin(phi1))
        T = Math.Tan(phi1) * Math.Tan(phi1)
        C = e * Math.Cos(phi1) * Math.Cos(phi1)
        r = a * (1 - e2) / Math.Pow(1 - e2 * Math.Sin(phi1) * Math.Sin(phi1), 1.5)
        D = x / (N * k0)

        LatRad = phi1 - (N * Math.Tan(phi1) / r) * (D * D / 2 - (5 + 3 * T + 10 * C - 4 * C * C - 9 * e) * D * D * D * D / 24 + (61 + 90 * T + 298 * C + 45 * T * T - 252 * e - 3 * C * C) * D * D * D * D * D * D / 720)
        Lat = LatRad * 180 / Math.PI

        LonRad = (D - (1 + 2 * T + C) * D * D * D / 6 + (5 - 2 * C + 28 * T - 3 * C * C + 8 * e + 24 * T * T) * D * D * D * D * D / 120) / Math.Cos(phi1)
        Lon = lon0 + LonRad * 180 / Math.PI
        '*******************************************************************************'

    End Sub

    ''' <summary>
    ''' X and Y are point 1 minus point 2 in metres on the zone-continuous grid of
    ''' Sp_LatLon_UTM_Ref_180, so the two points may lie in different zones.
    ''' </summary>
    Sub Sp_UTM_XY_From_LatLon(ByRef Lat1 As Double, ByRef Lon1 As Double, ByRef Lat2 As Double, ByRef Lon2 As Double, ByRef X As Double, ByRef Y As Double)
        Dim x1, x2, y1, y2 As Double

        Sp_LatLon_UTM_Ref_180(Lat1, Lon1, x1, y1)
        Sp_LatLon_UTM_Ref_180(Lat2, Lon2, x2, y2)

        X = x1 - x2
        Y = y1 - y2
    End Sub

    ''' <summary>
    ''' Like Sp_latLon2UTM, but without the 500,000 m false easting or the southern 10,000,000 m, so
    ''' the northing is negative south of the equator. It also applies the Norway zone 32 and
    ''' Svalbard zone 31–37 rules, and it shifts the easting by the central meridian so that values
    ''' from different zones share one grid.
    ''' </summary>
    Sub Sp_LatLon_UTM_Ref_180(ByRef Lat As Double, ByRef Lon As Double, ByRef UTMx As Double, ByRef UTMy As Double)
        Dim k0, Lath, Lonh, a, eccSquared, lonOrigin, N, LonTemp, LonRad, LatRad, eccPrimeSquared As Double
        Dim ZoneNumber As Integer
        Dim UTMeasting As Double
        Dim UTMnorthing As Double
        Dim M, T, C, A2, A3, A4, A5 As Double
        Dim p As Double

        a = 6378137
        eccSquared = 0.00669438
        k0 = 0.9996

        LonTemp = (Lon + 180) - SYST.Mth_PartEnt((Lon + 180) / 360) * 360 - 180 ' -180.00 .. 179.9
        LatRad = Lat * Math.PI / 180
        LonRad = LonTemp * Math.PI / 180

        ZoneNumber = CInt(SYST.Mth_PartEnt((LonTemp + 180) / 6) + 1)

        ' Between 56° and 64° north, longitudes from 3° to 12° east use zone 32.
        If (Lat >= 56) And (Lat < 64) And (LonTemp >= 3) And (LonTemp < 12) Then
            ZoneNumber = 32
        End If

        ' Special zones for Svalbard
        If (Lat >= 72) And (Lat < 84) Then
            If (LonTemp >= 0) And (LonTemp < 9) Then
                ZoneNumber = 31
            ElseIf (LonTemp >= 9) And (LonTemp < 21) Then
                ZoneNumber = 33
            ElseIf (LonTemp >= 21) And (LonTemp < 33) Then
                ZoneNumber = 35
            ElseIf (LonTemp >= 33) And (LonTemp < 42) Then
                ZoneNumber = 37
            End If
        End If

        lonOrigin = (ZoneNumber - 1) * 6 - 180 + 3  ' +3 puts origin in middle of zone
        Lonh = lonOrigin * Math.PI / 180

        eccPrimeSquared = (eccSquared) / (1 - eccSquared)

        N = 1 / Math.Sqrt(1 - eccSquared * Math.Sin(LatRad) * Math.Sin(LatRad))
        T = Math.Tan(LatRad) * Math.Tan(LatRad)
        C = eccPrimeSquared * Math.Cos(LatRad) * Math.Cos(LatRad)
        A2 = Math.Cos(LatRad) * (LonRad - Lonh)

        M = ((1 - eccSquared / 4 - 3 * eccSquared * eccSquared / 64 - 5 * eccSquared * eccSquared * eccSquared / 256) * LatRad - (3 * eccSquared / 8 + 3 * eccSquared * eccSquared / 32 + 45 * eccSquared * eccSquared * eccSquared / 1024) * Math.Sin(2 * LatRad) + (15 * eccSquared * eccSquared / 256 + 45 * eccSquared * eccSquared * eccSquared / 1024) * Math.Sin(4 * LatRad) - (35 * eccSquared * eccSquared * eccSquared / 3072) * Math.Sin(6 * LatRad))

        ' This easting is measured from the zone's central meridian. The following step adds
        ' lonOrigin degrees at 111,319.491 m × cos(lat); a meridian of 9° at 60° adds about
        ' 500,937.7 m.
        UTMx = CDbl(k0 * N * a * (A2 + (1 - T + C) * A2 * A2 * A2 / 6 + (5 - 18 * T + T * T + 72 * C - 58 * eccPrimeSquared) * A2 * A2 * A2 * A2 * A2 / 120))

        ' Ajouter pour adapter par rapport a 180°
        UTMx = UTMx + lonOrigin * 111319.491 * Math.Cos(LatRad)

        UTMy = CDbl(k0 * a * (M + N * Math.Tan(LatRad) * (A2 * A2 / 2 + (5 - T + 9 * C + 4 * C * C) * A2 * A2 * A2 * A2 / 24 + (61 - 58 * T + T * T + 600 * C - 330 * eccPrimeSquared) * A2 * A2 * A2 * A2 * A2 * A2 / 720)))
    End Sub

    ''' <summary>
    ''' Moves a UTM point xDepl m east and yDepl m north. The zone number is kept even if the
    ''' easting leaves the zone. The output letter is only N or M, marking the hemisphere for
    ''' Sp_UTM2LatLon rather than the latitude band.
    ''' </summary>
    Sub Sp_DiffUTM(ByRef In_UTMx As Double, ByRef In_UTMy As Double, ByRef In_UTMzone As String, ByRef xDepl As Double, ByRef yDepl As Double, _
        ByRef Out_UTMx As Double, ByRef Out_UTMy As Double, ByRef Out_UTMzone As String)
        Dim Long1 As Double
        Dim Lat1 As Double

        Dim ZoneNumber As Integer
        Dim ZoneLetter As Char
        Dim northing As Double
        Dim easting As Double


        easting = In_UTMx - 500000 ' remove 500,000 meter offset for longitude, E2 - FE (700000)
        northing = In_UTMy 'E1 ' For Southern hemisphere * remove 10,000,000 meter offset used for Southern Hemisphere, this has to be a modification depending of site, N2 - FN (0)

        'separate the UCMzone number and the Northern Letter
        If Len(In_UTMzone) = 2 Then
            ZoneNumber = CInt(Val(Mid(In_UTMzone, 1, 1)))
            ZoneLetter = Mid(In_UTMzone, 2, 1)
        Else
            ZoneNumber = CInt(Val(Mid(In_UTMzone, 1, 2)))
            ZoneLetter = Mid(In_UTMzone, 3, 1)
        End If
        'setting: refernace position 180 Longitdute
        If ZoneLetter >= "N" Then
        Else ' point is in southern hemisphere
            northing -= 10000000 ' remove 10,000,000 meter offset used for southern hemisphere
        End If
        ' At this point the northing is a signed distance from the equator, so the move may cross
        ' it.
        northing = northing + yDepl

        ' The false easting removed above is restored together with the shift.
        easting = easting + xDepl + 500000


        ' Crossing the equator flips the letter. Example: northing 5,000,000 moved by -6,000,000
        ' gives -1,000,000, which is written as M with 9,000,000.
        If northing >= 0 Then
            ZoneLetter = "N"
        Else
            ZoneLetter = "M"
            northing = northing + 10000000
        End If

        Out_UTMx = easting
        Out_UTMy = northing
        Out_UTMzone = Format$(ZoneNumber, "00") & ZoneLetter

    End Sub

    ''' <summary>
    ''' Maps a pixel to lat/lon. Starting from the origin at the bottom-left pixel, it moves In_Xref
    ''' × LonMpixel east and (HauteurBmpIn - 1 - In_Yref) × LatMpixel north. With H = 100, X = 10, Y
    ''' = 0 and 2 m and 3 m per pixel, that is 20 m east and 297 m north.
    ''' </summary>
    Sub Sp_LatLonRefPixel(ByRef In_Xref As Double, ByRef In_Yref As Double, ByRef In_UTMxOrig As Double, ByRef In_UTMyOrig As Double, ByRef In_UTMzoneOrig As String, ByRef HauteurBmpIn As Integer, ByRef LatMpixel As Double, ByRef LonMpixel As Double, ByRef Out_Lat As Double, ByRef Out_Lon As Double)
        Dim xrefCur_UTM As Double
        Dim yrefcur_UTM As Double
        Dim Zonecur_UTM As String
        Dim DeltxOrig As Double
        Dim DeltYOrig As Double

        xrefCur_UTM = 0
        yrefcur_UTM = 0
        Zonecur_UTM = ""
        ' on calcule l'origine
        DeltxOrig = In_Xref * LonMpixel
        DeltYOrig = (HauteurBmpIn - 1 - In_Yref) * LatMpixel
        Sp_DiffUTM(In_UTMxOrig, In_UTMyOrig, In_UTMzoneOrig, DeltxOrig, DeltYOrig, xrefCur_UTM, yrefcur_UTM, Zonecur_UTM)
        Sp_UTM2LatLon(xrefCur_UTM, yrefcur_UTM, Zonecur_UTM, Out_Lat, Out_Lon)
    End Sub
    ''' <summary>
    ''' Returns point 1 minus point 2 in metres east (OutX) and north (outY). The false easting and
    ''' the southern false northing are removed first, so points in both hemispheres compare
    ''' directly.
    ''' </summary>
    Sub Sp_CalcDist_XY_UTM(ByRef In_UTMx1 As Double, ByRef In_UTMy1 As Double, ByRef In_UTMzone1 As String, ByRef In_UTMx2 As Double, ByRef In_UTMy2 As Double, ByRef In_UTMzone2 As String, ByRef OutX As Double, ByRef outY As Double)
        Dim Long1 As Double
        Dim Lat1 As Double

        Dim ZoneNumber1 As Integer
        Dim ZoneLetter1 As Char
        Dim ZoneNumber2 As Integer
        Dim ZoneLetter2 As Char
        Dim northing1 As Double
        Dim easting1 As Double
        Dim northing2 As Double
        Dim easting2 As Double


        easting1 = In_UTMx1 - 500000 ' remove 500,000 meter offset for longitude, E2 - FE (700000)
        northing1 = In_UTMy1 'E1 ' For Southern hemisphere * remove 10,000,000 meter offset used for Southern Hemisphere, this has to be a modification depending of site, N2 - FN (0)

        'separate the UCMzone number and the Northern Letter
        If Len(In_UTMzone1) = 2 Then
            ZoneNumber1 = CInt(Val(Mid(In_UTMzone1, 1, 1)))
            ZoneLetter1 = Mid(In_UTMzone1, 2, 1)
        Else
            ZoneNumber1 = CInt(Val(Mid(In_UTMzone1, 1, 2)))
            ZoneLetter1 = Mid(In_UTMzone1, 3, 1)
        End If
        'setting: refernace position 180 Longitdute
        If ZoneLetter1 >= "N" Then
        Else ' point is in southern hemisphere
            northing1 -= 10000000 ' remove 10,000,000 meter offset used for southern hemisphere
        End If


        easting2 = In_UTMx2 - 500000 ' remove 500,000 meter offset for longitude, E2 - FE (700000)
        northing2 = In_UTMy2 'E1 ' For Southern hemisphere * remove 10,000,000 meter offset used for Southern Hemisphere, this has to be a modification depending of site, N2 - FN (0)

        'separate the UCMzone number and the Northern Letter
        If Len(In_UTMzone2) = 2 Then
            ZoneNumber2 = CInt(Val(Mid(In_UTMzone2, 1, 1)))
            ZoneLetter2 = Mid(In_UTMzone2, 2, 1)
        Else
            ZoneNumber2 = CInt(Val(Mid(In_UTMzone2, 1, 2)))
            ZoneLetter2 = Mid(In_UTMzone2, 3, 1)
        End If
        'setting: refernace position 180 Longitdute
        If ZoneLetter2 >= "N" Then
        Else ' point is in southern hemisphere

            northing2 -= 10000000 ' remove 10,000,000 meter offset used for southern hemisphere
        End If

        ' When the zones differ, the point in the higher zone is shifted east by 6° per zone at
        ' 111,319.491 m × cos of its own latitude; zones 32 and 31 at 60° add about 333,958.5 m.
        ' Equal zone numbers need no shift.
        If ZoneNumber1 > ZoneNumber2 Then
            ' Lat1 and Long1 are needed here only for that point's latitude.
            Sp_UTM2LatLon(In_UTMx1, In_UTMy1, In_UTMzone1, Lat1, Long1)
            easting1 = easting1 + (ZoneNumber1 - ZoneNumber2) * 6 * 111319.491 * Math.Cos(SYST.Angle_degre_vers_radian(Lat1))
        ElseIf ZoneNumber1 < ZoneNumber2 Then
            Sp_UTM2LatLon(In_UTMx2, In_UTMy2, In_UTMzone2, Lat1, Long1)
            easting2 = easting2 + (ZoneNumber2 - ZoneNumber1) * 6 * 111319.491 * Math.Cos(SYST.Angle_degre_vers_radian(Lat1))
        End If
        OutX = easting1 - easting2
        outY = northing1 - northing2
    End Sub

End Module
