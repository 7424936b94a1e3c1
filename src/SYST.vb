Option Explicit On
Imports VB = Microsoft.VisualBasic
Imports System.IO
Imports System.Security.AccessControl
Imports System.Text
Module SYST

#Region "ini"
    ' READ AN  INI  VALUE 
    Function IniReadValue(ByVal Section As String, ByVal Key As String, ByVal StrDefault As String, ByVal sIniFilePath As String) As String
        ' Allocate a 256-char StringBuilder object to receive the string from GetPrivateProfileStringSB().
        Dim sb As New StringBuilder
        sb.Length = 256
        sb.Append(" "c, 256)
        Dim sSectionDefault As String = " "
        Dim lgCars As Integer = GetPrivateProfileStringSB(Section, Key, sSectionDefault, sb, 256, sIniFilePath)
        ' A count of zero falls back to StrDefault. Trim removes the padding spaces.
        If lgCars = 0 Then Return StrDefault

        ' Return the buffer, trimmed.
        Return sb.ToString().Trim()

    End Function
#End Region

#Region "REGISTRE"
    Sub Gen_Rech_RegPath(ByRef HKey As Integer, ByRef HSubKey As String, ByRef InValue As String, ByRef Chemin As String)

        Chemin = ""

        Dim Res As Integer
        Dim hkresult As Integer ' RegOpenKeyEx renvoie le HSubKey ici
        Dim Code As Integer

        Res = RegOpenKeyEx(HKey, HSubKey, 0, &H3F, hkresult) ' &H3F donne tous les droits 
        If Res = 0 Then
            Dim valuetype As Integer
            Dim Taille As Integer
            Dim Value As String = ""
            ' The first call returns the needed size in Taille, and the second fills a buffer of
            ' exactly that size.
            Res = RegQueryValueEx( _
            hkresult, InValue, 0, valuetype, Value, Taille _
            )
            If Res = 0 Then
                Value = New String(Chr(0), Taille)
                Res = RegQueryValueEx( _
                  hkresult, InValue, 0, valuetype, Value, Taille _
                 )
                ' The size counts a terminating null, which is dropped when present.
                If Asc(Mid(Value, Taille, 1)) = 0 Then
                    Value = Left(Value, Taille - 1)
                Else
                    Value = Left(Value, Taille)
                End If
                ' Chemin gets a trailing backslash and stays "" when the key or value cannot be
                ' read.
                Chemin = Value & "\"
            End If
            Code = RegCloseKey(hkresult)
        End If
    End Sub
#End Region

#Region "Verifile"
    Sub Sys_AllowDeleteFile(ByRef Fichier As String)
        Dim FS As FileSecurity
        Dim R As FileSystemAccessRule

        FS = File.GetAccessControl(Fichier)
        ' Adds an Allow rule for Delete for the current Windows user. GetAccessControl throws if
        ' the file does not exist.
        R = New FileSystemAccessRule(My.User.Name, FileSystemRights.Delete, AccessControlType.Allow)
        FS.AddAccessRule(R)
        File.SetAccessControl(Fichier, FS)
    End Sub
#End Region

#Region "fic_Dir"
    Sub S_CtrlDirFic(ByRef InDirFic As String, ByRef InFlag As Byte, ByRef OutDir As String, ByRef OutFic As String, ByRef OutFlerr As Byte)
        ' InDirFic Chemin d'acces a un fichier
        ' InFlag = 0 Le fichier peut exister ou pas
        ' InFlag = 1 Le fichier doit exister
        ' OutDir Repertoire d'accueil
        ' OutFic fichier de base
        ' OutFlerr = 0 Controle ok sinon =1
        ' Controle le nom d'un fichier a travers un chemin
        OutFlerr = 0
        Dim Prk, PPt As Short
        Dim WDir, WFic As String
        Dim DirFic As String

        DirFic = ""
        If Len(InDirFic) <> 0 Then DirFic = Trim(InDirFic)
        '
        ' Recup du nom de fichier ==================================
        '
        PPt = 0
        If Len(DirFic) = 0 Then

            OutFlerr = 1
            GoTo 9999
        End If
        ' Recup du nom de fichier ==================================
        '
        For Prk = Len(DirFic) To 1 Step -1
            If Mid(DirFic, Prk, 1) = "\" Then
                PPt = Prk
                Exit For
            End If
        Next
        ' Rejects a path ending in a backslash (no file name) or whose only backslash is the first
        ' character. Example: "C:\dir\a.txt" gives PPt 7, WDir "C:\dir" and WFic "a.txt".
        If PPt = Len(DirFic) Or PPt = 1 Then

            OutFlerr = 1
            GoTo 9999
        End If
        If PPt = 0 Then
            WDir = ""
            WFic = DirFic
        Else
            WDir = Mid(DirFic, 1, PPt - 1)
            WFic = Mid(DirFic, PPt + 1, Len(DirFic) + 1 - PPt)
        End If
        '
        ' Verifie le nom du fichier 
        '
        If F_CtrlFichier(WFic) = 0 Then

            OutFlerr = 1
            GoTo 9999
        End If
        ' An empty directory part (bare file name) is not checked on disk.
        If Len(WDir) <> 0 Then
            If Directory.Exists(WDir) = False Then
                OutFlerr = 1
                GoTo 9999
            End If
        End If
        If InFlag = 1 Then
            If File.Exists(DirFic) = False Then
                OutFlerr = 1
                GoTo 9999
            End If
        End If
        ' Outputs are set only on success, so after an error OutDir and OutFic keep the caller's
        ' values.
        OutDir = WDir
        OutFic = WFic
9999:
        Exit Sub
    End Sub
    ''' <summary>
    ''' Returns 1 only for a name with exactly one dot, at least one character before it, 1 to 3
    ''' after it, no leading space, no space before the dot, and only characters of Acar. The name
    ''' part length is not checked here. Example: "DATA.BMP" passes and "A.JPEG" fails.
    ''' </summary>
    Function F_CtrlFichier(ByRef Nom As String) As Short
        ' Controle le nom d'un fichier 
        ' format autorise nnnnnnnn.eee seul
        ' sans separateur
        ' F_CtrlFichier = 0 Erreur
        Dim Pt, Pt1, ii As Short
        Dim Acar As String
        F_CtrlFichier = 0
        Acar = " 0123456789ABCDEFGHIJKLMNOPQRSTUVWXYZ_.!#$%&'()-~{}"
        If Mid(Nom, 1, 1) = " " Then GoTo 9999
        For ii = 1 To Len(Nom)
            ' UCase lets lower-case letters pass against the upper-case list.
            If InStr(Acar, UCase(Mid(Nom, ii, 1))) = 0 Then GoTo 9999
        Next
        '
        ' Recup de l'extension ==================================
        '
        Pt = InStr(1, Nom, ".")
        If Pt = 0 Or Pt = 1 Then GoTo 9999
        ' More than three characters follow the dot.
        If Len(Nom) > Pt + 3 Then GoTo 9999
        If Len(Nom) = Pt Then GoTo 9999
        If Mid(Nom, Pt - 1, 1) = " " Then GoTo 9999
        Pt1 = InStr(Pt + 1, Nom, ".")
        If Pt1 <> 0 Then GoTo 9999
        F_CtrlFichier = 1
9999:
    End Function
    ''' <summary>
    ''' Same split and name rule as S_CtrlDirFic, but "/" also separates, and neither the directory
    ''' nor the file is checked on disk.
    ''' </summary>
    Sub S_DegDirFic(ByRef InDirFic As String, ByRef OutDir As String, ByRef OutFic As String, ByRef OutFlerr As Byte)
        ' InDirFic Chemin d'acces a un fichier
        ' OutDir Repertoire d'accueil
        ' OutFic fichier de base
        ' OutFlerr = 0 Controle ok sinon =1
        ' Degroupe le chemin d'acces 
        OutFlerr = 0
        Dim Prk, PPt As Short
        Dim DirFic, WDir, WFic As String
        DirFic = InDirFic
        If Len(InDirFic) <> 0 Then DirFic = Trim(InDirFic)
        '
        ' Recup du nom de fichier ==================================
        '
        PPt = 0
        If Len(DirFic) = 0 Then
            OutFlerr = 1
            GoTo 9999
        End If
        ' Recup du nom de fichier ==================================
        '
        For Prk = Len(DirFic) To 1 Step -1
            If Mid(DirFic, Prk, 1) = "\" Or Mid(DirFic, Prk, 1) = "/" Then
                PPt = Prk
                Exit For
            End If
        Next
        If PPt = Len(DirFic) Or PPt = 1 Then
            OutFlerr = 1
            GoTo 9999
        End If
        If PPt = 0 Then
            WDir = ""
            WFic = DirFic
        Else
            WDir = Mid(DirFic, 1, PPt - 1)
            WFic = Mid(DirFic, PPt + 1, Len(DirFic) + 1 - PPt)
        End If
        '
        ' Verifie le nom du fichier
        '
        If F_CtrlFichier(WFic) = 0 Then
            OutFlerr = 1
            GoTo 9999
        End If
        OutDir = WDir
        OutFic = WFic
9999:
    End Sub

    ''' <summary>
    ''' Splits at the first dot and upper-cases the extension. Example: "plan.v2.bmp" gives "plan"
    ''' and "V2.BMP". A trailing dot is dropped with an empty extension.
    ''' </summary>
    Sub S_DegFic_Ext(ByRef InNom As String, ByRef OutNomSansExt As String, ByRef OutExtension As String)

        Dim Pt As Short

        Pt = InStr(1, InNom, ".")

        If Pt = 0 Then
            OutNomSansExt = InNom
            OutExtension = ""
            GoTo 9999
        End If

        If Pt = Len(InNom) Then
            OutNomSansExt = Mid(InNom, 1, Len(InNom) - 1)
            OutExtension = ""
            GoTo 9999
        End If

        OutNomSansExt = Mid(InNom, 1, Pt - 1)
        OutExtension = UCase(Mid(InNom, Pt + 1, Len(InNom) - Pt))
9999:
    End Sub
#End Region

#Region "String"
    ''' <summary>
    ''' Left-pads with spaces to NbC characters. Longer strings are returned whole, not cut.
    ''' Example: "42",5 gives "   42".
    ''' </summary>
    Function F_String(ByRef StrIn As String, ByRef NbC As Short) As String
        Dim wstr As String
        If Len(StrIn) >= NbC Then
            wstr = StrIn
        Else
            wstr = New String(" "c, NbC - Len(StrIn)) & StrIn
        End If
        F_String = wstr
    End Function

    Function PTrimStr(ByRef X As Double) As String
        ' Str always uses '.' and puts a leading space before positive numbers, which Trim
        ' removes. PTrim_CStr uses the culture's separator instead.
        PTrimStr = Trim(Str(X))
    End Function

    Function PTrim_CStr(ByRef X As Double) As String
        PTrim_CStr = Trim(CStr(X))
    End Function

    Function PVal(ByRef Wstr As String) As Double
        Dim x As Double
        Dim WStr2 As String
        Dim ok As Integer
        ' The decimal separator of the current culture is found by formatting 0.5. Both ',' and
        ' '.' are then changed to it, so "3.5" and "3,5" read the same. CDbl throws on text that
        ' is not a number.
        x = 0.5
        Dim s_test As String = x.ToString
        ok = s_test.IndexOf(".")
        If ok <> -1 Then
            WStr2 = Wstr.Replace(",", ".")
        Else
            WStr2 = Wstr.Replace(".", ",")
        End If
        PVal = CDbl(WStr2)
    End Function
#End Region

#Region "dir"
    ' Tronque la chaine au premier caractere nul
    Function StripTerminator(ByVal strString As String) As String
        Dim intZeroPos As Short

        intZeroPos = InStr(strString, Chr(0))
        If intZeroPos > 0 Then
            StripTerminator = Left(strString, intZeroPos - 1)
        Else
            StripTerminator = strString
        End If
    End Function

    ''' <summary>
    ''' Example: "C:\A\B\" gives Rep_Niv "B" and Dir_Niv_1 "C:\A\", keeping its trailing separator.
    ''' Outputs are untouched when DirErr is 1.
    ''' </summary>
    Sub Syst_Dir_Niv_1(ByRef InDir As String, ByRef Rep_Niv As String, ByRef Dir_Niv_1 As String, ByRef DirErr As Short)
        ' InDir chemin complet
        ' DirErr =0 si ok
        '        =1 si ko
        ' Rep_Niv = dernier repertoire du chemin
        ' Dir_Niv_1 = chemin du repertoire parent

        Dim Pt As Integer
        Dim LDir As String

        DirErr = 1
        If Len(InDir) = 0 Then GoTo 9999

        LDir = InDir
        If Mid(LDir, Len(LDir), 1) = "\" Then LDir = Mid(LDir, 1, Len(LDir) - 1)
        If Len(LDir) = 0 Then GoTo 9999

        For Pt = Len(LDir) To 1 Step -1
            If Mid(LDir, Pt, 1) = "\" Or Mid(LDir, Pt, 1) = "/" Then Exit For
        Next

        ' No separator at all, as in "C:", is an error.
        If Pt = 0 Then GoTo 9999
        If Pt = Len(LDir) Then GoTo 9999
        '
        Rep_Niv = Mid(LDir, Pt + 1, Len(LDir) - Pt)
        Dir_Niv_1 = Mid(LDir, 1, Pt)
        DirErr = 0
9999:
    End Sub

    Sub AddDirSep(ByRef strPathName As String)
        ' Either '/' or '\' counts as a separator already there. An empty string becomes "\",
        ' unlike Sys_AddSlashDir, which leaves "" as it is.
        If Right$(Trim$(strPathName), Len("/")) <> "/" And _
            Right$(Trim$(strPathName), Len("\")) <> "\" Then strPathName = RTrim$(strPathName) & "\"
    End Sub

    Function Sys_AddSlashDir(ByRef Rep As String) As String
        Sys_AddSlashDir = Rep
        If Rep = "" Then Exit Function
        If Mid(Rep, Len(Rep), 1) = "\" Then Exit Function
        Sys_AddSlashDir = Rep & "\"
    End Function

    Function Sys_DelSlashDir(ByRef Rep As String) As String
        Sys_DelSlashDir = Rep
        If Rep = "" Then Exit Function
        If Mid(Rep, Len(Rep), 1) <> "\" Then Exit Function
        ' Only one trailing backslash is removed.
        Sys_DelSlashDir = Mid(Rep, 1, Len(Rep) - 1)
    End Function
#End Region

#Region "Math"
    Function Angle_degre_vers_radian(ByRef degre As Double) As Double

        Angle_degre_vers_radian = degre / 180 * Math.PI

    End Function

    Sub Mth_CalcCouleur(ByRef Couleur As Integer)
        ' Rnd() is below 1, so after rounding each channel is 0 to 255. RGB puts red in the low
        ' byte.
        Dim Vr As Integer = CV_Dble_CLng(Rnd() * 255)
        Dim Vv As Integer = CV_Dble_CLng(Rnd() * 255)
        Dim Vb As Integer = CV_Dble_CLng(Rnd() * 255)
        Couleur = RGB(Vr, Vv, Vb)
    End Sub

    ''' <summary>
    ''' Rounding the magnitude and putting the sign back makes rounding symmetric about zero. CLng
    ''' rounds halves to even, so 2.5 gives 2, 3.5 gives 4 and -2.5 gives -2. Values beyond the Long
    ''' range throw.
    ''' </summary>
    Function CV_Dble_CLng(ByRef XDble As Double) As Long
        ' Convert a Double to Long with rounding
        CV_Dble_CLng = CLng(Math.Abs(XDble)) * Math.Sign(XDble)
    End Function

    ''' <summary>
    ''' Truncation toward zero. Frac is measured against the rounded value, so it can be negative.
    ''' Example: 2.7 rounds to 3, Frac -0.3, so 2.7 - 0.7 = 2. For -2.7 the result is -2.
    ''' </summary>
    Function Mth_PartEnt(ByRef ZIn As Double) As Long
        ' Partie entiere d'un double
        Dim XAbs, Frac As Double
        XAbs = Math.Abs(ZIn)
        Frac = XAbs - CV_Dble_CLng(XAbs)
        If Frac = 0 Then
            Mth_PartEnt = CLng(ZIn)
        Else
            If Frac > 0 Then
                XAbs = XAbs - Frac
            Else
                XAbs = XAbs - (1 + Frac)
            End If
            If ZIn < 0 Then XAbs = -XAbs
            Mth_PartEnt = CLng(XAbs)
        End If
    End Function

    Public Function getPrevInstance() As Boolean
        ' The array includes the current process, so an upper bound above 0 means at least two.
        ' Only the process name is matched, so any process with the same executable name counts.
        If UBound(System.Diagnostics.Process.GetProcessesByName(System.Diagnostics.Process.GetCurrentProcess.ProcessName)) > 0 Then
            getPrevInstance = True
        Else
            getPrevInstance = False
        End If
    End Function

    Public Function Math_Ver_3Pts_Convexe(ByRef X1 As Double, ByRef Y1 As Double, ByRef X2 As Double, ByRef Y2 As Double, _
    ByRef X3 As Double, ByRef Y3 As Double) As Short
        '
        'If Math_Ver_3Pts_Convexe = 1 Poin 3, bien orientee
        'If Math_Ver_3Pts_Convexe = 2 Poin 3, mal orientee
        'Point 1 point en cours
        'Point 2 point prec
        'Point 3 point suiv
        '

        Dim res As Short
        Dim AxeA, AxeB, CoeffA, CoeffB, YIntEr, XIntEr As Double
        res = 0
        '   ===========================
        If X1 = X2 Then
            If X3 = X1 Then GoTo 9999
            If Y2 >= Y1 Then
                If X3 > X1 Then
                    res = 1
                Else
                    res = 2
                End If
            Else
                If X3 > X1 Then
                    res = 2
                Else
                    res = 1
                End If
            End If
            '   ===========================
        ElseIf Y1 = Y2 Then
            If Y3 = Y1 Then GoTo 9999
            If X2 >= X1 Then
                If Y3 < Y1 Then
                    res = 1
                Else
                    res = 2
                End If
            Else
                ' X2 < X1
                If Y3 > Y1 Then
                    res = 1
                Else
                    res = 2
                End If
            End If
            '   ===========================
        ElseIf X2 = X3 Then
            If X3 = X1 Then GoTo 9999
            If Y3 >= Y2 Then
                If X1 > X3 Then
                    res = 1
                Else
                    res = 2
                End If
            Else
                ' Y3 < Y2
                If X1 > X3 Then
                    res = 2
                Else
                    res = 1
                End If
            End If
            '   ===========================
        ElseIf Y2 = Y3 Then
            If Y3 = Y1 Then GoTo 9999
            If X3 >= X2 Then
                If Y1 < Y3 Then
                    res = 1
                Else
                    res = 2
                End If
            Else
                ' X3 < X2
                If Y1 > Y3 Then
                    res = 1
                Else
                    res = 2
                End If
            End If
            '   ===========================
        Else
            Mth_CalcPente(X1, Y1, X2, Y2, CoeffA, CoeffB)
            AxeA = -(1 / CoeffA)
            AxeB = Y3 - AxeA * X3
            ' intersection de la droite 1-2 et de sa perpendiculaire passant par 3
            XIntEr = (AxeB - CoeffB) / (CoeffA - AxeA)
            YIntEr = XIntEr * CoeffA + CoeffB
            ' The 1.0E-13 tolerance is absolute, not relative to the size of the coordinates.
            If Math.Abs(XIntEr - X3) < 1.0E-13 And _
            Math.Abs(YIntEr - Y3) < 1.0E-13 Then GoTo 9999
            '   ===========================
            If X2 > X1 Then
                If Y3 < YIntEr Then
                    res = 1
                Else
                    res = 2
                End If
            Else
                ' X2 < X1
                If Y3 > YIntEr Then
                    res = 1
                Else
                    res = 2
                End If
            End If
        End If
9999:
        Math_Ver_3Pts_Convexe = res
    End Function

    Sub Mth_CalcMedia(ByRef X1 As Double, ByRef Y1 As Double, ByRef X2 As Double, ByRef Y2 As Double, ByRef CoeffA As Double, _
    ByRef CoeffB As Double, ByRef CoeffA12 As Double)
        ' ===========================
        ' CoeffA12 coefficient directeur du segment 1-2
        CoeffA = 0
        CoeffB = 0
        If X1 = X2 Then
            ' C'EST PARALLELE AUX Y
            CoeffB = (Y2 + Y1) / 2
        ElseIf Y1 = Y2 Then
            ' C'EST PARALLELE AUX X
        Else
            ' CoeffA12 must be the slope of segment 1-2 and is not computed here. In the
            ' horizontal case CoeffA and CoeffB stay 0.
            CoeffA = -(1 / CoeffA12)
            CoeffB = ((Y2 + Y1) / 2) - (CoeffA * ((X2 + X1) / 2))
        End If
        ' ===========================
    End Sub
#End Region

#Region "Rotation"
    Sub Mth_Rotation(ByRef AngleDonne As Double, ByRef XDep As Double, ByRef YDep As Double, ByRef XFin As Double, ByRef YFin As Double)
        ' XDep vecteur de depart abscisse
        ' YDep vecteur de depart ordonne
        ' Angle rotation en rd dans le plan trigo 
        ' XFin vecteur de fin abscisse
        ' YFin vecteur de fin ordonne


        Dim AngleDep, Rho, WDble As Double
        Dim PDble_Sign As Double

        ' Zero rotation returns the input exactly, without the rounding of the Atan/Cos/Sin round
        ' trip.
        If AngleDonne = 0 Then
            XFin = XDep : YFin = YDep
            Exit Sub
        End If

        PDble_Sign = 1
        If XDep < 0 Then
            PDble_Sign = -1
        End If
        If XDep = 0 Then
            If YDep < 0 Then
                AngleDep = -Math.PI / 2
            Else
                AngleDep = Math.PI / 2
            End If
        Else
            ' Atan only returns angles between -pi/2 and pi/2, so a vector with XDep < 0 comes
            ' back pointing the opposite way. Negating both results at the end adds pi and
            ' restores it. Example: (-1,0) rotated by pi/2 gives Atan 0, Rho 1, then XFin 0 and
            ' YFin -1.
            AngleDep = Math.Atan(YDep / XDep)
        End If
        Rho = Math.Sqrt((XDep ^ 2) + (YDep ^ 2))

        WDble = AngleDep + AngleDonne

        XFin = PDble_Sign * (Rho * Math.Cos(WDble))
        YFin = PDble_Sign * (Rho * Math.Sin(WDble))

    End Sub
#End Region

#Region "Couleurs"
    ''' <summary>
    ''' Uses the RGB() layout: red in byte 0, green in byte 1, blue in byte 2.
    ''' </summary>
    Function GetBValue(ByRef Clr As Integer) As Short
        Dim temp As Long
        temp = Clr \ 65536
        GetBValue = CShort(temp And 255)
    End Function

    Function GetGValue(ByRef Clr As Integer) As Short
        Dim temp As Long
        temp = Clr \ 256
        GetGValue = CShort(temp And 255)
    End Function

    Function GetRValue(ByRef Clr As Integer) As Short
        GetRValue = CShort(Clr And 255)
    End Function
#End Region

#Region "Inter"
    ''' <summary>
    ''' Gives y = CoeffA*x + CoeffB. Example: (0,1),(2,5) gives 2 and 1. A vertical line returns
    ''' 0,0, the same as the horizontal line y = 0, so callers test X1 = X2 themselves.
    ''' </summary>
    Sub Mth_CalcPente(ByRef X1 As Double, ByRef Y1 As Double, ByRef X2 As Double, ByRef Y2 As Double, ByRef CoeffA As Double, _
    ByRef CoeffB As Double)
        ' =========================================
        CoeffA = 0 : CoeffB = 0
        If X1 = X2 Then Exit Sub
        If Y1 = Y2 Then
            CoeffB = Y1
            Exit Sub
        End If
        CoeffA = (Y2 - Y1) / (X2 - X1)
        CoeffB = Y1 - (X1 * CoeffA)
        ' =========================================
    End Sub

    Function Mth_CalcProdVect(ByRef X1 As Double, ByRef Y1 As Double, ByRef X2 As Double, ByRef Y2 As Double, _
    ByRef X3 As Double, ByRef Y3 As Double) As Double
        Dim V1X, V1Y, V2X, V2Y As Double
        Dim res As Double
        ' Mth_CalcProdVect 
        V1X = X2 - X1
        V1Y = Y2 - Y1
        V2X = X3 - X1
        V2Y = Y3 - Y1
        ' Z of the cross product of 1->2 and 1->3. It is positive when 3 is counter-clockwise of
        ' 1->2 with Y pointing up, and 0 when aligned. Example: (0,0),(1,0),(0,1) gives 1.
        res = (V1X * V2Y) - (V2X * V1Y)
        Mth_CalcProdVect = res
    End Function

    Sub Mth_Inter2D(ByRef AX1 As Double, ByRef AY1 As Double, ByRef AX2 As Double, ByRef AY2 As Double, _
    ByRef BX1 As Double, ByRef BY1 As Double, ByRef BX2 As Double, ByRef BY2 As Double, ByRef res As Short, _
    ByRef InterX As Double, ByRef InterY As Double)
        ' AX1, AY1 = Coordonnees du point 1 du segment A
        ' AX2, AY2 = Coordonnees du point 2 du segment A
        ' BX1, BY1 = Coordonnees du point 1 du segment B
        ' BX2, BY2 = Coordonnees du point 2 du segment B
        ' res = 0, pas de point d'intersection 
        ' res = 1, point d'intersection trouve InterX InterY
        ' -------------------------------------------------
        Dim CoeffA, CoeffB, CoeffC, CoeffD As Double
        InterX = 0 : InterY = 0 : res = 1
        ' -------------------------------------------------
        If ((AX1 = BX1) And (AY1 = BY1)) Or ((AX1 = BX2) And (AY1 = BY2)) Then
            InterX = AX1
            InterY = AY1
            Exit Sub
        End If
        ' -------------------------------------------------
        If ((AX2 = BX1) And (AY2 = BY1)) Or ((AX2 = BX2) And (AY2 = BY2)) Then
            InterX = AX2
            InterY = AY2
            Exit Sub
        End If
        ' -------------------------------------------------
        res = 0
        '   ===========================
        If AX1 = AX2 Then
            ' Both vertical or both horizontal means parallel, giving res 0 even when the lines
            ' are the same.
            If BX1 = BX2 Then Exit Sub
        End If
        '   ===========================
        If AY1 = AY2 Then
            If BY1 = BY2 Then Exit Sub
        End If
        '   ===========================
        If AX1 = AX2 Or BX1 = BX2 Then GoTo 999
        If AY1 = AY2 Or BY1 = BY2 Then GoTo 999
        ' -------------------------------------------------
        ' cas general : calcul avec les 2 equations
        '   ===========================
        Call Mth_CalcPente(AX1, AY1, AX2, AY2, CoeffA, CoeffB)
        Call Mth_CalcPente(BX1, BY1, BX2, BY2, CoeffC, CoeffD)
        ' -------------------------------------------------
        '    CoeffA = a VA CoeffC = c et CoeffB = b et CoeffD = d
        ' -------------------------------------------------
        If Math.Abs(CoeffA - CoeffC) < 1.0E-13 Then Exit Sub
        res = 1
        ' Example: A (0,0)-(2,2) gives a 1 and b 0, B (0,2)-(2,0) gives c -1 and d 2, so InterX =
        ' 2/2 = 1 and InterY = 1.
        InterX = (CoeffD - CoeffB) / (CoeffA - CoeffC)
        InterY = InterX * CoeffA + CoeffB
        Exit Sub

999:
        ' -------------------------------------------------
        ' -------------------------------------------------
        ' une des droites est parallele aux X ou aux Y
        ' calcul avec 1 seule equation
        res = 1
        If AX1 = AX2 Then
            InterX = AX1
            If BY1 = BY2 Then
                InterY = BY1
            Else
                Call Mth_CalcPente(BX1, BY1, BX2, BY2, CoeffC, CoeffD)
                InterY = CoeffC * InterX + CoeffD
            End If
        ElseIf BX1 = BX2 Then
            ' -------------------------------------------------
            InterX = BX1
            If AY1 = AY2 Then
                InterY = AY1
            Else
                Call Mth_CalcPente(AX1, AY1, AX2, AY2, CoeffC, CoeffD)
                InterY = CoeffC * InterX + CoeffD
            End If
            ' -------------------------------------------------
        ElseIf AY1 = AY2 Then
            InterY = AY1
            ' AX1 = AX2 exclu
            If BX1 = BX2 Then
                InterX = BX1
            Else
                Call Mth_CalcPente(BX1, BY1, BX2, BY2, CoeffC, CoeffD)
                ' B is neither horizontal (ruled out above) nor vertical here, so CoeffC is not
                ' zero.
                InterX = (InterY - CoeffD) / CoeffC
            End If
        Else
            ' Reached only when B is horizontal and A is neither vertical nor horizontal.
            InterY = BY1
            ' AX1 = AX2 exclu
            If AX1 = AX2 Then
                InterX = AX1
            Else
                Call Mth_CalcPente(AX1, AY1, AX2, AY2, CoeffC, CoeffD)
                InterX = (InterY - CoeffD) / CoeffC
            End If
        End If
    End Sub

    Sub Mth_IntInter2D(ByRef AX1 As Double, ByRef AY1 As Double, ByRef AX2 As Double, ByRef AY2 As Double, _
    ByRef BX1 As Double, ByRef BY1 As Double, ByRef BX2 As Double, ByRef BY2 As Double, ByRef res As Short, _
    ByRef InterX As Double, ByRef InterY As Double)
        Dim ResInter As Short
        ' res = 0 AUCUNE INTER JUSTE TANGENTE OU PAS
        ' res = 1 INTER HORS DES SEGMENTS
        ' res = 2 INTER OK A L'INTERIEUR DES 2 SEGMENTS
        ' res = 3 l'intersection est sur une extremite commune aux 2 segments
        res = 0 : InterX = 0 : InterY = 0
        Call Mth_Inter2D(AX1, AY1, AX2, AY2, BX1, BY1, BX2, BY2, ResInter, InterX, InterY)
        If ResInter = 0 Then Exit Sub
        res = 1
        ' AX1 AY1 les 2 coordonnees 1 du segement de droite A
        ' AX2 AY2 les 2 coordonnees 2 du segement de droite A
        ' BX1 BY1 les 2 coordonnees 1 du segement de droite B
        ' BX2 BY2 les 2 coordonnees 2 du segement de droite B
        ' InterX et Y coordonnee de l'int
        ' Verif position InterC/segmt_A et si ok

        If InterX < AX1 And InterX < AX2 Then Exit Sub
        If InterX > AX1 And InterX > AX2 Then Exit Sub
        ' Verif position InterC/segmt_B et si ok
        If InterX < BX1 And InterX < BX2 Then Exit Sub
        If InterX > BX1 And InterX > BX2 Then Exit Sub
        ' Verif position InterC/segmt_A et si ok
        If InterY < AY1 And InterY < AY2 Then Exit Sub
        If InterY > AY1 And InterY > AY2 Then Exit Sub
        ' Verif position InterC/segmt_B et si ok
        If InterY < BY1 And InterY < BY2 Then Exit Sub
        If InterY > BY1 And InterY > BY2 Then Exit Sub

        ' Only X values are compared to decide result 3.
        res = 3
        If InterX = AX1 And InterX = BX1 Then Exit Sub
        If InterX = AX2 And InterX = BX2 Then Exit Sub
        If InterX = AX2 And InterX = BX1 Then Exit Sub
        If InterX = AX1 And InterX = BX2 Then Exit Sub
        res = 2
    End Sub

    Sub Mth_Def_X(ByRef X1 As Double, ByRef Y1 As Double, ByRef X2 As Double, ByRef Y2 As Double, ByRef X As Double, ByRef Y As Double)
        ' Cette routine donne X en fonction de Y
        'RES OK X et Y GARNIS
        Dim CoeffA, CoeffB As Double
        ' Droite passant par 1 et 2 ===
        If X1 = X2 Then
            X = X1
            Exit Sub
        End If
        If Y1 = Y2 Then
            X = X1
            Exit Sub
        End If
        CoeffA = (Y2 - Y1) / (X2 - X1)
        CoeffB = Y1 - (X1 * CoeffA)
        X = (Y - CoeffB) / CoeffA
    End Sub

    Sub Mth_Def_Y(ByRef X1 As Double, ByRef Y1 As Double, ByRef X2 As Double, ByRef Y2 As Double, ByRef X As Double, ByRef Y As Double)
        ' Cette routine donne Y en fonction de X
        'RES OK X et Y GARNIS
        Dim CoeffA, CoeffB As Double
        ' Droite passant par 1 et 2 ===
        If X1 = X2 Then
            Y = Y1
            Exit Sub
        End If
        If Y1 = Y2 Then
            Y = Y1
            Exit Sub
        End If
        CoeffA = (Y2 - Y1) / (X2 - X1)
        CoeffB = Y1 - (X1 * CoeffA)
        Y = (X * CoeffA) + CoeffB
    End Sub

    Sub Mth_InterMedianeTriangle(ByRef X1 As Double, ByRef Y1 As Double, ByRef X2 As Double, ByRef Y2 As Double, _
       ByRef X3 As Double, ByRef Y3 As Double, ByRef CX As Double, ByRef CY As Double)
        Dim XM1, XM2, YM1, YM2 As Double
        Dim WCmd As Short
        XM1 = (X1 + X2) / 2
        YM1 = (Y1 + Y2) / 2
        XM2 = (X2 + X3) / 2
        YM2 = (Y2 + Y3) / 2
        ' on calcule l'inter avec les medianes
        Call Mth_IntInter2D(X3, Y3, XM1, YM1, _
        X1, Y1, XM2, YM2, WCmd, CX, CY)
    End Sub

    ''' <summary>
    ''' Circumcentre, where the perpendicular bisectors meet. Example: (0,0),(4,0),(0,2) takes the
    ''' Y1 = Y2 branch, so CX 2, slope of 2-3 -0.5, bisector y = 2x - 3, CY 1.
    ''' </summary>
    Sub Mth_CentreTriangle(ByRef X1 As Double, ByRef Y1 As Double, ByRef X2 As Double, ByRef Y2 As Double, ByRef X3 As Double, ByRef Y3 As Double, _
       ByRef CX As Double, ByRef CY As Double)
        Dim CoeffAA, CoeffAB, CoeffAC, CoeffBA, CoeffBB, CoeffBC As Double


        ' 3 pts confondus 
        If X1 = X2 And X1 = X3 And Y1 = Y2 And Y1 = Y3 Then
            CX = X1 : CY = Y1
            Exit Sub
        End If
        ' pts 1 et 2 confondus
        If X1 = X2 And Y1 = Y2 Then
            CX = (X1 + X3) / 2
            CY = (Y1 + Y3) / 2
            Exit Sub
        End If
        ' pts 1 et 3 confondus
        If X1 = X3 And Y1 = Y3 Then
            CX = (X1 + X2) / 2
            CY = (Y1 + Y2) / 2
            Exit Sub
        End If
        ' pts 2 et 3 confondus
        If X2 = X3 And Y2 = Y3 Then
            CX = (X2 + X1) / 2
            CY = (Y2 + Y1) / 2
            Exit Sub
        End If
        If X1 = X2 Then
            CY = (Y1 + Y2) / 2
            If X2 = X3 Then
                ' 3 points alignes parallelement aux Y
                CX = X1
                CY = ((Y2 + Y3) / 2 + CY) / 2
                Exit Sub
            ElseIf Y2 = Y3 Then
                CX = (X2 + X3) / 2
            Else
                ' equation de sig23
                CoeffAA = (Y2 - Y3) / (X2 - X3)
                ' equation médiatrice de 23
                CoeffAB = -(1 / CoeffAA)
                ' equation médiatrice de 23
                CoeffAC = ((Y2 + Y3) / 2) - (CoeffAB * ((X2 + X3) / 2))
                CX = (CY - CoeffAC) / CoeffAB
            End If
            Exit Sub
        End If
        '   ===========================
        If Y1 = Y2 Then
            CX = (X1 + X2) / 2
            If Y2 = Y3 Then
                ' 3 points alignes parallelement aux X
                CY = Y1
                CX = ((X2 + X3) / 2 + CX) / 2
                Exit Sub
            ElseIf X2 = X3 Then
                CY = (Y2 + Y3) / 2
            Else
                ' equation de sig23
                CoeffAA = (Y2 - Y3) / (X2 - X3)
                ' equation médiatrice de 23
                CoeffAB = -(1 / CoeffAA)
                ' equation médiatrice de 23
                CoeffAC = ((Y2 + Y3) / 2) - (CoeffAB * ((X2 + X3) / 2))
                ' y du centre
                CY = CX * CoeffAB + CoeffAC
            End If
            Exit Sub
        End If
        ' equation de sig12
        CoeffAA = (Y2 - Y1) / (X2 - X1)
        ' equation médiatrice de 12
        CoeffAB = -(1 / CoeffAA)
        ' equation médiatrice de 12
        CoeffAC = ((Y2 + Y1) / 2) - (CoeffAB * ((X2 + X1) / 2))
        If X2 = X3 Then
            CY = (Y2 + Y3) / 2
            CX = (CY - CoeffAC) / CoeffAB
        ElseIf Y2 = Y3 Then
            CX = (X2 + X3) / 2
            CY = (CX * CoeffAB) + CoeffAC
        Else
            ' equation de sig23
            CoeffBA = (Y3 - Y2) / (X3 - X2)
            ' equation médiatrice de 23
            CoeffBB = -(1 / CoeffBA)
            ' equation médiatrice de 23
            CoeffBC = ((Y3 + Y2) / 2) - (CoeffBB * ((X3 + X2) / 2))
            ' calcul intersection des 2 mediatrices
            '   ===========================
            ' verif si les 2 droites sont paralleles pour eviter la div/0
            If Math.Abs(CoeffAB - CoeffBB) < 1.0E-13 Then
                CX = (((X1 + X2) / 2 + (X2 + X3) / 2) / 2)
                CY = (((Y1 + Y2) / 2 + (Y2 + Y3) / 2) / 2)
                Exit Sub
            End If
            CX = (CoeffBC - CoeffAC) / (CoeffAB - CoeffBB)
            CY = CX * CoeffAB + CoeffAC
        End If
    End Sub
#End Region

#Region "Perp-Dist"
    Function Mth_Dist_a_Droite(ByRef XPt As Double, ByRef YPt As Double, ByRef X1 As Double, ByRef Y1 As Double, _
       ByRef X2 As Double, ByRef Y2 As Double) As Double
        ' XPt YPt = coordonnees du point
        ' X1 Y1 coordonnees du premier sommet
        ' X2 Y2 coordonnees du deuxieme sommet
        '   ===========================
        Dim CoeffA, CoeffB, CoeffC, CoeffD, res_Droite, XInterC1P1, Y4 As Double
        ' Two equal points also take this branch and give the distance to the vertical line x =
        ' X1.
        If X1 = X2 Then
            ' PARAL AUX Y

            res_Droite = Math.Abs(XPt - X1)
            '   ===========================
        ElseIf Y1 = Y2 Then
            ' PARAL AUX X

            res_Droite = Math.Abs(YPt - Y1)
            '   ===========================
        Else
            ' on calcule une distance
            ' à partir des coeff de la droite
            Call Mth_CalcPente(X1, Y1, X2, Y2, CoeffA, CoeffB)
            ' equation perp
            CoeffC = -(1 / CoeffA)
            ' on calcule le coefficient b de la perpendiculaire au point
            CoeffD = YPt - (CoeffC * XPt)
            ' on calcule l'intersection entre la droite et la perpendiculaire
            XInterC1P1 = (CoeffD - CoeffB) / (CoeffA - CoeffC)
            Y4 = XInterC1P1 * CoeffA + CoeffB
            ' on calcule la distance avec le theoreme de pythagore
            res_Droite = Math.Sqrt((XPt - XInterC1P1) ^ 2 + (YPt - Y4) ^ 2)
        End If
        ' -------------------------
        Mth_Dist_a_Droite = res_Droite
    End Function

    Function Mth_Dist_a_Seg(ByRef XPt As Double, ByRef YPt As Double, _
   ByRef X1 As Double, ByRef Y1 As Double, ByRef X2 As Double, _
   ByRef Y2 As Double) As Double
        ' XPt YPt = coordonnees du point
        ' X1 Y1 coordonnees du premier sommet
        ' X2 Y2 coordonnees du deuxieme sommet
        Dim CoeffA, CoeffB, CoeffC, CoeffD, res_Droite, XInter, YInter As Double
        If X1 = X2 Then
            ' PARAL AUX Y
            res_Droite = Math.Abs(XPt - X1)
            XInter = X1 : YInter = YPt
        ElseIf Y1 = Y2 Then
            ' PARAL AUX X
            res_Droite = Math.Abs(YPt - Y1)
            XInter = XPt : YInter = Y1
        Else
            ' on calcule une distance
            ' a partir des coeff de la droite
            Call Mth_CalcPente(X1, Y1, X2, Y2, CoeffA, CoeffB)
            ' equation perp
            CoeffC = -(1 / CoeffA)
            ' on calcule le coefficient b de la perpendiculaire au point
            CoeffD = YPt - (CoeffC * XPt)
            ' on calcule l'intersection entre la droite et la perpendiculaire
            XInter = (CoeffD - CoeffB) / (CoeffA - CoeffC)
            YInter = XInter * CoeffA + CoeffB
            ' on calcule la distance avec le theoreme de pythagore
            res_Droite = Math.Sqrt((XPt - XInter) ^ 2 + (YPt - YInter) ^ 2)
        End If
        ' on verifie si l'intersection se trouve a l'exterieur du segment
        '   ===========================
        If XInter < X1 And XInter < X2 Then
            Mth_Dist_a_Seg = -1
        ElseIf XInter > X1 And XInter > X2 Then
            Mth_Dist_a_Seg = -1

        ElseIf YInter < Y1 And YInter < Y2 Then
            Mth_Dist_a_Seg = -1
        ElseIf YInter > Y1 And YInter > Y2 Then
            Mth_Dist_a_Seg = -1
        Else
            Mth_Dist_a_Seg = res_Droite
        End If
    End Function

#End Region

#Region "Intersection"
    ''' <summary>
    ''' Substituting y = CoeffA*x + CoeffB into the circle gives (1+A²)x² + 2(AB - XC - A*YC)x +
    ''' (XC² + B² + YC² - RC² - 2B*YC) = 0. Example: centre (0,0), RC 5, line y = 3 gives a 1, b 0,
    ''' c -16, Delta 64, so X1 -4, X2 4 and both Y are 3. A vertical line cannot be passed in this
    ''' form.
    ''' </summary>
    Sub Mth_Inter_Cercle_Droite(ByRef XC As Double, ByRef YC As Double, ByRef RC As Double, _
    ByRef CoeffA As Double, ByRef CoeffB As Double, ByRef X1 As Double, ByRef Y1 As Double, _
    ByRef X2 As Double, ByRef Y2 As Double, ByRef FlErr As Short)
        ' Pour cela on note l'equation de la droite y = Ax + B = Dr(x)
        ' Sachant que l'equation du cercle est (x - XC)^2 + (Y - YC)^2 = RC^2
        ' l'intersection des deux nous donne une equation quadratique a*x² + b*x + c = 0

        Dim a, b, c, Delta, RacDelt As Double
        ' delta:  b^2 -4ac
        ' ------------------------------------------------------
        FlErr = 0
        ' calcul coeff a

        ' ------------------------------------------------------
        a = 1 + CoeffA ^ 2
        b = (2 * CoeffA * CoeffB) - (2 * XC) - (2 * CoeffA * YC)
        c = XC ^ 2 + CoeffB ^ 2 + YC ^ 2 - RC ^ 2 - 2 * CoeffB * YC
        Delta = b ^ 2 - 4 * a * c
        ' A negative Delta means the line misses the circle. FlErr becomes 1, but X1 to Y2 are
        ' still filled from the absolute value, so callers must test FlErr before using them.
        ' Delta 0 is a tangent and gives X1 = X2.
        If Delta < 0 Then
            Delta = -Delta
            FlErr = 1
        End If
        RacDelt = Math.Sqrt(Delta)
        ' ------------------------------------------------------
        X1 = (-b - RacDelt) / (2 * a)
        X2 = (-b + RacDelt) / (2 * a)
        ' delta > 0 ==> 2 sol x1, x2
        Y1 = X1 * CoeffA + CoeffB : Y2 = X2 * CoeffA + CoeffB
        ' ------------------------------------------------------
    End Sub

    Sub Mth_Perp_A_Droite(ByRef X1 As Double, ByRef Y1 As Double, ByRef X2 As Double, _
    ByRef Y2 As Double, ByRef XPt As Double, ByRef YPt As Double, _
    ByRef CoeffAperp As Double, ByRef CoeffBperp As Double)
        ' X1 Y1 X2 Y2 coordonnees droite / XPt YPt
        ' CoeffAperp CoeffBperp coefficents equation de la perpandiculaire    '
        ' La fonction determine les coefficient de la droite perpandiculaire  
        Dim CoeffA, CoeffB As Double

        Call Mth_CalcPente(X1, Y1, X2, Y2, CoeffA, CoeffB)
        ' A vertical line gives a perpendicular that is the horizontal
        ' line through the point.
        If X1 = X2 Then
            CoeffAperp = 0
            CoeffBperp = YPt
        ElseIf CoeffA = 0 Then
            CoeffAperp = 0
            CoeffBperp = 0
        Else
            ' on a CoeffA Diff de zero ; on est dans le cas general
            ' Ecrit de l'equation de la droite perpandiculaire
            CoeffAperp = -(1 / CoeffA)
            CoeffBperp = YPt - (CoeffAperp * XPt)
        End If
        ' ------------------------------------------------------------
    End Sub
#End Region

#Region "LectureFichier"
    ''' <summary>
    ''' Finds the next space-separated word within the first Lg characters, starting at the 1-based
    ''' PDeb. PDeb is moved to its first character and PFin to its last. Example: "  AB CD" with
    ''' PDeb 1 and Lg 7 gives 3 and 4, and the next call starts at PFin + 1. FlErr is 1 when only
    ''' spaces remain.
    ''' </summary>
    Sub Car_PosZone(ByRef Penr As String, ByRef Lg As Short, ByRef PDeb As Short, ByRef PFin As Short, ByRef FlErr As Byte)

        FlErr = 0


        '   ===========================
        Do
            If PDeb > Lg Then
                FlErr = 1
                Exit Sub
            End If
            If Mid(Penr, PDeb, 1) <> " " Then Exit Do
            PDeb = PDeb + 1
        Loop

        ' -----------------------------------------------------------
        PFin = PDeb
        If PFin = Lg Then Exit Sub
        ' -----------------------------------------------------------
        Do
            PFin = PFin + 1
            If Mid(Penr, PFin, 1) = " " Then
                ' recule le pointeur d'une position
                PFin = PFin - 1
                Exit Do
            End If

            ' termine le parcours de la ligne sans rencontre de " "

            If PFin = Lg Then Exit Do
        Loop

    End Sub
#End Region

#Region "Miscellaneous"
    Function Mth_IsNumeric(ByRef Chaine As String) As Boolean
        'Fonction permettant de tester si un string est un numérique
        'Acccepte "+12.36" et "-326436".  Pas d'exposants, par exemple
        '1.23e23
        '
        Dim Caractere As Char
        Dim Lon As Integer
        Dim Ctr As Integer
        Dim CtrSigneMin As Integer
        Dim CtrSigneMaj_Sep_Virg_Pt As Integer
        Mth_IsNumeric = False
        CtrSigneMin = 0
        CtrSigneMaj_Sep_Virg_Pt = 0
        Lon = Len(Chaine)
        If Lon = 0 Then Exit Function
        For Ctr = 1 To Lon
            Caractere = CChar(Mid(Chaine, Ctr, 1))
            ' Only counts are checked, not positions. '+' and '-' share one counter and ',' and
            ' '.' share another, so "+-1" and "1,000.5" fail.
            If "0123456789,.+-".Contains(Caractere) = False Then Exit Function
            Select Case Caractere
                Case ","c
                    CtrSigneMaj_Sep_Virg_Pt += 1
                Case "."c
                    CtrSigneMaj_Sep_Virg_Pt += 1
                Case "+"c
                    CtrSigneMin += 1
                Case "-"c
                    CtrSigneMin += 1
            End Select
        Next
        If CtrSigneMaj_Sep_Virg_Pt > 1 Then Exit Function
        If CtrSigneMin > 1 Then Exit Function
        'Réussite!
        Mth_IsNumeric = True
    End Function

    Function Sys_Lang(ByRef RefText As String) As String
        ' cherche le texte dans le fichier de langue
        Sys_Lang = IniReadValue(Gl_Ini_Language, RefText, "", Base_Language_Ini)
    End Function

    Sub SYS_VerBmp8_24Bits(ByRef Dir_Nom As String, ByRef FlErr As Byte)
        ' Verifie que le fichier DIR_NOM est bien un bmp 
        ' Verifie que le fichier DIR_NOM est bien un bmp de 256 couleurs ou 24 bits
        ' verifie la position des octets

        ' FlErr = 1 erreur sinon ok = 0
        FlErr = 0

        Dim File As Short

        Dim Bfh As VARIABLE.BFH
        Dim Bih_Info As VARIABLE.Bih

        File = FreeFile()
        FileOpen(File, Dir_Nom, OpenMode.Binary, OpenAccess.Read)
        ' FileGet positions are 1-based. The info header is read at 15, right after the 14-byte
        ' file header, so the VARIABLE structures must match the on-disk byte layout.
        FileGet(File, Bfh, 1)
        If Bfh.BfType1 <> "B" Or Bfh.BfType2 <> "M" Then
            FileClose(File)
            FlErr = 1
            Exit Sub
        End If
        ' 8 bits is the 256-colour palette format.
        FileGet(File, Bih_Info, 15)
        If Bih_Info.BiBitsPerPixel <> 8 And _
        Bih_Info.BiBitsPerPixel <> 24 Then
            FileClose(File)
            FlErr = 1
            Exit Sub
        End If
        FileClose(File)
    End Sub

    Sub Sys_VerBmp8Bits(ByRef Dir_Nom As String, ByRef FlErr As Byte)
        ' Verifie que le fichier DIR_NOM est bien un bmp de 256 couleur
        ' verifie la position des octets
        ' FlErr = 1 erreur sinon ok = 0
        FlErr = 0

        Dim File As Short

        Dim Bfh As VARIABLE.BFH
        Dim Bih_Info As VARIABLE.Bih

        File = FreeFile()
        FileOpen(File, Dir_Nom, OpenMode.Binary, OpenAccess.Read)
        FileGet(File, Bfh, 1)
        If Bfh.BfType1 <> "B" Or Bfh.BfType2 <> "M" Then
            FileClose(File)
            FlErr = 1
            Exit Sub
        End If
        FileGet(File, Bih_Info, 15)
        If Bih_Info.BiBitsPerPixel <> 8 Then
            FileClose(File)
            FlErr = 1
            Exit Sub
        End If
        FileClose(File)

    End Sub

    Sub GoodBmpAffichage(ByRef DirFic As String, ByRef Largeur As Integer, ByRef Hauteur As Integer, ByRef blGood As Boolean)
        ' Verifie que le fichier image peut etre charge et donne ses dimensions
        Largeur = 0
        Hauteur = 0
        Dim Bmp As Bitmap
        Try
            ' The loaded Bitmap holds the file open until Dispose. On any load failure the
            ' dimensions stay 0.
            Bmp = New Bitmap(DirFic)
        Catch ex As Exception
            blGood = False
            Exit Sub
        End Try
        blGood = True
        Hauteur = Bmp.Height
        Largeur = Bmp.Width
        Bmp.Dispose()
    End Sub

    Sub GoodBmp24bits(ByRef DirFic As String, ByRef Largeur As Integer, ByRef Hauteur As Integer, ByRef blGood As Boolean)
        ' Verifie que le fichier image est en 24 bits et donne ses dimensions
        Largeur = 0
        Hauteur = 0
        Dim Bmp As Bitmap
        Try
            Bmp = New Bitmap(DirFic)
        Catch ex As Exception
            blGood = False
            Exit Sub
        End Try
        ' The dimensions are returned even when the format is not 24 bits.
        If Bmp.PixelFormat = System.Drawing.Imaging.PixelFormat.Format24bppRgb Then
            blGood = True
        Else
            blGood = False
        End If
        Hauteur = Bmp.Height
        Largeur = Bmp.Width
        Bmp.Dispose()
    End Sub
#End Region

    Sub PRAZ_Bfh(ByRef S As VARIABLE.BFH)
        S.BfDebMap = 0
        S.BFReserved1 = 0
        S.BfReserved2 = 0
        S.BfSizeFile = 0
        ' Spaces make a reset header fail the "BM" signature test.
        S.BfType1 = " "c
        S.BfType2 = " "c
    End Sub

End Module
