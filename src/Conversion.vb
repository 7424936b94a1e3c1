' Converts numbers between doubles and two fixed-width text codes, reads a brace-structured 3D
' model file into the shared Gl_*DX tables, can write those tables back out, and derives flat
' outline edges and sizes from the meshes. XConvDX resets the tables and walks the file word by
' word. At each "{" it opens a Gl_TreeDX node and hands it to a decoder picked by keyword index;
' the decoder appends values to the shared pools and records where they start in the node's
' PtrDeb. All readers share one cursor: the line text Gl_E, the position Gl_JD and the line length
' Gl_lgE. CreateFileOutDX, CreatContourObjetsDX and Calc_Aff_dim_objet work from what a completed
' XConvDX left, and MajTbSegAffObj1DX works from the edges CreatContourObjetsDX built.
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports System.Math
Imports System.IO

Module Conversion
    ''' <summary>
    ''' Decodes the code built by Cdr_Normal_Vers_CX. The code is a sign character, six digits
    ''' stored least significant first, one digit equal to 8 minus the count of integer digits, then
    ''' ".0". The digit field is read right to left and the point is put in after the integer
    ''' digits, so " 0005216.0" gives "12.5000 " and OutVal 12.5. A code without the ".0" suffix, or
    ''' one too short, sets OutStr to "0" and leaves OutVal 0.
    ''' </summary>
    Sub Cdr_CX_Vers_Normal(ByVal StrIn As String, ByRef OutStr As String, ByRef OutVal As Double)
        Dim StrTmp, StrRang As String
        Dim DebVirgul As Boolean
        Dim lgChaine, Issu, NbDecim, I, J As Long
        Dim StrTmp2 As String
        StrRang = ""
        OutStr = ""
        OutVal = 0
        StrTmp = StrIn
        lgChaine = Len(StrTmp)
        ' Every valid code ends in ".0". Anything else stops here with OutStr "0".
        If Mid(StrTmp, lgChaine - 1, 2) <> ".0" Then
            OutStr = "0"
            Exit Sub
        End If
        StrTmp = Mid(StrTmp, 1, lgChaine - 2)
        lgChaine = lgChaine - 2
        ' A leading "-" goes into StrRang and is cut from the field. For a positive code the
        ' leading space stays in StrTmp and is read last, so it becomes a trailing space in
        ' OutStr, which Val ignores.
        If Mid(StrTmp, 1, 1) = "-" Then
            If lgChaine < 2 Then
                OutStr = "0"
                Exit Sub
            End If
            StrRang = StrRang & "-"
            StrTmp = Mid(StrTmp, 2, lgChaine - 1)
            lgChaine = lgChaine - 1
        End If
        If lgChaine < 2 Then
            OutStr = "0"
            Exit Sub
        End If
        Issu = Val(Mid(StrTmp, lgChaine, 1))
        ' Only 2 to 8 are accepted, that is zero to six integer digits. Anything else, a
        ' non-digit included, returns with OutVal 0 and OutStr empty.
        If Issu > 8 Or Issu < 2 Then Exit Sub
        ' NbDecim is the count of digits placed before the point. Issu 6 gives 2, so the first two
        ' digits read form the integer part.
        NbDecim = 8 - Issu
        J = lgChaine - 1
        I = 0
        ' With no integer digits the result starts with "0", and the point the loop adds at once
        ' gives "0.xxxxxx".
        If NbDecim = 0 Then StrRang = StrRang & "0"
        If J > 0 Then
nex:
            If I = NbDecim And DebVirgul = False Then
                StrRang = StrRang & "."
                DebVirgul = True
            End If
            StrRang = StrRang & Mid(StrTmp, J, 1)
            If I < NbDecim Then I = I + 1
            If J = 1 Then GoTo zero
            J = J - 1
            GoTo nex
' If the field ran out before NbDecim digits were read, zeros are added until the integer part has
' NbDecim digits. No point is added on this path.
zero:
            If I >= NbDecim Then GoTo fin
            I = I + 1
            StrRang = StrRang & "0"
            GoTo zero
        End If
fin:
        ' Val accepts only "." as the decimal point, so any comma is changed before reading
        ' OutVal. OutStr keeps StrRang unchanged.
        StrTmp2 = StrRang.Replace(",", ".")
        OutVal = Val(StrTmp2)
        OutStr = StrRang
    End Sub

    ''' <summary>
    ''' Encodes a double in the form Cdr_CX_Vers_Normal reads. For 12.5 the value times 10^6 is
    ''' 12500000. With Mth_PartEnt returning 12500000 and 12, there are two integer digits and four
    ''' decimals, so the value is divided by 100 to give 125000, stored reversed as "000521", and
    ''' the result is " 0005216.0". Zero gives " 000008.0". A value that scales to nothing gives
    ''' "000008.0", with no sign character.
    ''' </summary>
    Sub Cdr_Normal_Vers_CX(ByVal DbleIn As Double, ByRef OutStr As String)
        Dim FlagNeg As Boolean
        Dim lgpartEnt1, lgpartdec1, lgpartEnt2, Maximum, lgTotal1, lgValDec As Long
        Dim StrPartEnt2, StrPartEnt1, StrTmp As String
        Dim DbleTmp1 As Double
        Dim StrTmp1 As String
        Dim lgpartdectmp, lgpartdectmp2 As Long
        Dim SwapPartEnt, tmppartEnt2 As Long
        Dim StrPartDec As String
        Dim NewDbleIn As Double
        Dim strSign As String
        If DbleIn = 0 Then
            OutStr = " 000008.0"
            Exit Sub
        End If
        NewDbleIn = DbleIn
        If NewDbleIn < 0 Then
            FlagNeg = True
            NewDbleIn = NewDbleIn * -1
            strSign = "-"
        Else
            FlagNeg = False
            strSign = " "
        End If
        ' The pattern always gives six digits after the separator, which is "." or "," depending
        ' on locale. The search below therefore finds it and lgpartdec1 comes out as 6.
        StrTmp = Trim(Format(NewDbleIn, "########.000000"))
        SwapPartEnt = 0
        Dim K As Long
        For K = 1 To Len(StrTmp)
            If Mid(StrTmp, K, 1) = "." Or Mid(StrTmp, K, 1) = "," Then
                SwapPartEnt = K
                Exit For
            End If
        Next K
        If SwapPartEnt = 0 Then
            lgpartdec1 = 0
        Else
            lgpartdec1 = Len(StrTmp) - SwapPartEnt
        End If
        lgTotal1 = lgpartdec1
        StrPartDec = ""
        DbleTmp1 = 0
        If lgpartdec1 = 0 Then
            lgpartEnt2 = CLng(NewDbleIn)
            tmppartEnt2 = CLng(NewDbleIn)
        Else
            If lgpartdec1 > 6 Then lgpartdec1 = 6
            Maximum = CLng(Math.Pow(10, lgpartdec1))
            StrPartDec = Maximum.ToString
            ' Scaling by 10^lgpartdec1 moves every kept decimal into the whole part. tmppartEnt2
            ' then carries all significant digits, while lgpartEnt2 holds only the integer part.
            DbleTmp1 = NewDbleIn * CDbl(Math.Pow(10, lgpartdec1))
            tmppartEnt2 = Mth_PartEnt(DbleTmp1)
            lgpartEnt2 = Mth_PartEnt(NewDbleIn)
        End If
        lgValDec = tmppartEnt2
        ' Nothing left after scaling means the value is below the smallest kept decimal. It is
        ' returned as the zero code without the sign character.
        If tmppartEnt2 = 0 Then
            OutStr = "000008.0"
            Exit Sub
        End If
        If lgpartEnt2 = 0 Then
            lgpartEnt1 = 0
        Else
            StrPartEnt2 = Trim(Format(lgpartEnt2, "########"))
            lgpartEnt1 = Len(StrPartEnt2)
        End If
        ' More than six integer digits cannot fit the field. The message is looked up by key
        ' through SYST.Sys_Lang and shown, and the zero code is returned.
        If lgpartEnt1 > 6 Then
            Dim StrTmp2 As String
            StrTmp2 = "Err0016"
            MsgBox(SYST.Sys_Lang(StrTmp2))
            OutStr = "000008.0"
            Exit Sub
        End If
        ' Only six digits fit, so decimals are dropped from the right. DiffLong is the room left
        ' after the integer digits, and CLng rounds the division, so for 12.5 the result is
        ' 12500000 / 10^2 = 125000.
        If lgpartEnt1 + lgpartdec1 > 6 Then
            Dim DiffLong As Integer
            DiffLong = 6 - lgpartEnt1
            tmppartEnt2 = CLng(tmppartEnt2 / CDbl(Math.Pow(10, (lgpartdec1 - DiffLong))))
            ' Rounding up can carry into a seventh digit (9.99999999 gives 1000000): the carry is
            ' one more integer digit, so one decimal less.
            If tmppartEnt2 >= 1000000 Then
                tmppartEnt2 = tmppartEnt2 \ 10
                lgpartEnt1 = lgpartEnt1 + 1
                DiffLong = DiffLong - 1
            End If
            lgpartdec1 = DiffLong
        End If
        ' When there are no integer digits, the leading zeros of the decimals matter. For 0.000123
        ' the value 123 is padded to "000123", stored as "321000" with digit 8, and decodes back
        ' to 0.000123. Otherwise the integer part already brings the count to six digits.
        If lgpartdec1 = 6 Then
            StrPartEnt1 = Trim(Format(tmppartEnt2, "000000"))
        Else
            StrPartEnt1 = Trim(Format(tmppartEnt2, "######"))
        End If
        ' Copies the digits into StrTmp1 from position 6 downward, which reverses them: "125000"
        ' becomes "000521". Positions with no digit keep "0".
        StrTmp1 = "000000"
        If Len(StrPartEnt1) Then
            lgpartdectmp2 = 6
            For lgpartdectmp = 1 To Len(StrPartEnt1)
                Mid(StrTmp1, lgpartdectmp2, 1) = Mid(StrPartEnt1, lgpartdectmp, 1)
                lgpartdectmp2 = lgpartdectmp2 - 1
            Next lgpartdectmp
        End If
        ' The digit after the six-digit field is 8 minus the integer digit count. The decoder
        ' accepts only 2 to 8, that is zero to six integer digits.
        strSign = strSign & StrTmp1 & Trim(CStr(Val(8 - lgpartEnt1))) & ".0"
        OutStr = strSign
    End Sub

    ''' <summary>
    ''' Decodes the plain code written by Cdr_Normal_Vers_X. The code is an optional "-", then
    ''' exactly eight characters: a digit d, five digits and ".0". The value is the five digits
    ''' divided by 10^(6 - d), so "312345.0" gives 12345 / 1000 = 12.345. Each rejection leaves
    ''' OutVal 0. An empty input leaves OutStr empty; other rejections set it to "0".
    ''' </summary>
    Sub Cdr_X_vers_Normal(ByVal StrIn As String, ByRef OutStr As String, ByRef OutVal As Double)
        Dim StrTmp, StrRang As String
        Dim lgChaine, I As Long
        Dim Issu As Long
        Dim DbleCoeft, DbleTotal As Double
        Dim DbleTmp As Double
        StrRang = ""
        OutStr = ""
        OutVal = 0
        StrTmp = StrIn
        lgChaine = Len(StrTmp)
        If lgChaine = 0 Then Exit Sub
        If Mid(StrTmp, 1, 1) = "-" Then
            If lgChaine < 2 Then
                OutStr = "0"
                Exit Sub
            End If
            StrRang = StrRang & "-"
            StrTmp = Mid(StrTmp, 2, lgChaine - 1)
            lgChaine = lgChaine - 1
        End If
        If lgChaine <> 8 Then
            OutStr = "0"
            Exit Sub
        End If
        If Mid(StrTmp, 7, 2) <> ".0" Then
            OutStr = "0"
            Exit Sub
        End If
        ' The first six characters must be numeric, so Val cannot stop part way through the field.
        ' A leading digit outside 1 to 6 is rejected just below.
        If Not IsNumeric(Mid(StrTmp, 1, 6)) Then
            OutStr = "0"
            Exit Sub
        End If
        Issu = Val(Mid(StrTmp, 1, 1)) - 1
        DbleTotal = Val(Mid(StrTmp, 2, 5))
        If Issu > 5 Or Issu < 0 Then
            OutStr = "0"
            Exit Sub
        End If
        DbleCoeft = CDbl(Math.Pow(10, 5 - Issu))
        DbleTmp = DbleTotal / DbleCoeft
        ' The pattern keeps five decimals and at least one integer digit, so 0.5 becomes
        ' "0.50000". A locale "," is changed to "." so that Val reads the number correctly.
        StrRang = StrRang & Format(DbleTmp, "####0.00000")
        For I = 1 To Len(StrRang)
            If Mid(StrRang, I, 1) = "," Then Mid(StrRang, I, 1) = "."
        Next
        OutVal = Val(StrRang)
        OutStr = StrRang
    End Sub

    ''' <summary>
    ''' Encodes a double as the integer digit count plus one, five significant digits and ".0". For
    ''' 12.345, two digits come before the separator and 12.345 * 10^3 = 12345, giving "312345.0".
    ''' For 0.5 the format gives ".5" with no integer digit, so 0.5 * 10^5 = 50000 and the result is
    ''' "150000.0". Zero, an empty format result or more than five integer digits all give
    ''' "100000.0", which decodes to 0.
    ''' </summary>
    Sub Cdr_Normal_Vers_X(ByVal DbleIn As Double, ByRef OutStr As String)
        Dim FlagNeg As Boolean
        Dim LongCritere As Long
        Dim NewDbleIn As Double
        Dim StrTmp1, StrTmp2 As String
        Dim Puiss As Long
        NewDbleIn = DbleIn
        If NewDbleIn = 0 Then GoTo fin
        FlagNeg = False
        If DbleIn < 0 Then
            FlagNeg = True
            NewDbleIn = NewDbleIn * -1
        End If
        ' The separator may be "," or "." depending on locale, hence both searches. The pattern
        ' drops trailing zeros and shows no leading zero before the separator.
        StrTmp1 = Trim(Format(NewDbleIn, "#####.#####"))
        If Len(StrTmp1) = 0 Then GoTo fin
        Puiss = InStr(StrTmp1, ",")
        If Puiss = 0 Then Puiss = InStr(StrTmp1, ".")
        If Puiss = 0 Then
            LongCritere = Len(StrTmp1)
        Else
            LongCritere = Puiss - 1
        End If
        If LongCritere > 5 Then GoTo fin
        NewDbleIn = NewDbleIn * CDbl(Math.Pow(10, 5 - LongCritere))
        StrTmp2 = ""
        If FlagNeg = True Then StrTmp2 = "-"
        ' The "00000" pattern rounds the scaled value to a whole number, so digits past the fifth
        ' significant one are lost: 12.3456 scales to 12345.6 and is written "12346".
        StrTmp2 = StrTmp2 & Trim(CStr(Val(LongCritere + 1))) & Format(NewDbleIn, "00000") & ".0"
        OutStr = StrTmp2
        Exit Sub
fin:
        OutStr = "100000.0"
    End Sub

    '******************************************************************************************************************
    '*                                              convert .dx vers .sx
    '******************************************************************************************************************
    Sub XConvDX(ByRef FileIn As String, ByRef blCreatFileOut As Boolean, ByRef FileOut As String, ByRef Flerr As Integer)
        ' Parses FileIn into the Gl_*DX tables and, when blCreatFileOut is set, writes FileOut
        ' from them. The extension picks the number decoder: ".CX" the encoded form, ".X" the
        ' plain form. Flerr: 1 file missing, 3 other extension, 4 no "xof" header, 5 braces
        ' unbalanced at end of file, 6 unknown keyword, 7 extra word before "{", or else the code
        ' of the node decoder that failed.
        Dim flerrtmp As Integer
        Dim blFin As Boolean
        Dim IndiceMotReserveDX As Integer
        Dim MotCle, StrTmp As String
        Dim dirname, fileName, extension As String
        Dim Indmot As Integer
        Dim StrWork2 As String
        Dim RefFileinf As FileInfo
        Flerr = 0
        '******* Recherche si le fichier .X existe
        If File.Exists(FileIn) = False Then
            Flerr = 1
            Exit Sub
        End If
        '******* Recherche infos
        RefFileinf = New FileInfo(FileIn)
        dirname = RefFileinf.DirectoryName()
        fileName = RefFileinf.Name()
        extension = RefFileinf.Extension()
        StrWork2 = Mid(extension, 2)
        If StrWork2.ToUpper = "CX" Then
            Gl_blFlagCX = True
        ElseIf StrWork2.ToUpper = "X" Then
            Gl_blFlagCX = False
        Else
            Flerr = 3
            Exit Sub
        End If
        ' Every table is reset before parsing, so the results of an earlier call are discarded.
        ' Gl_DxNbFacettes is then counted up by DecodeDX_Mesh.
        AllocTTesTablesDX()
        Gl_DxNbFacettes = 0
        Gl_NbFileInDX = FreeFile()
        FileOpen(Gl_NbFileInDX, FileIn, OpenMode.Input)
        ' An empty file leaves blFin set and ends at fin with Flerr 0 and no output file.
        ' Otherwise the first line must start with "xof", in any case, at Gl_JD.
        Pinit.PInit_LecTxtDX(Gl_NbFileInDX, blFin)
        If Not blFin Then
            If Mid(Gl_E, Gl_JD, 3).ToLower <> "xof" Then
                Flerr = 4
                GoTo fin
            End If
            ' Node 0 is the root. It keeps the whole header line as its name, and CreateFileOutDX
            ' prints that line back as it is.
            Gl_JMax_TreeDX = 0
            Gl_TreeDX(Gl_JMax_TreeDX).Level = 0
            Gl_TreeDX(Gl_JMax_TreeDX).Nom = Gl_E
            Gl_TreeDX(Gl_JMax_TreeDX).Pere = 0
            Gl_TreeDX(Gl_JMax_TreeDX).PtrDeb = 0
            Gl_TreeDX(Gl_JMax_TreeDX).PtrMotsReserves = 0
            Gl_NivCoursDX = 0
            ' A file with nothing after the header also ends at fin with Flerr 0.
            Pinit.PInit_LecTxtDX(Gl_NbFileInDX, blFin)
            If blFin Then GoTo fin
            ' flagAccol is set once a known keyword is read, and flagMotOk once a name follows it.
            ' Both are cleared when the "{" that opens the block is consumed. For "Frame Box {",
            ' flagAccol is set, then flagMotOk with "Box", then a Frame node named Box is opened.
            Dim flagAccol, flagMotOk As Boolean
            flagAccol = False
            flagMotOk = False
nex:
            RechMotCleouSepAccoladeDX(MotCle, blFin, flerrtmp) ' look for a keyword
            If flerrtmp Then
                Flerr = flerrtmp
                GoTo fin
            End If
            If blFin Then GoTo fin1
            If Len(MotCle) = 1 Then ' Accolade to create a sublevel
                If MotCle = "{" Then
                    ' A "{" with no keyword before it opens an unnamed block of kind 1, which
                    ' DecodeDX_Reference reads as a reference name.
                    If flagAccol = False Then
                        ' The table is grown before the index moves so the new slot exists. Nodes
                        ' are appended in file order, with Pere pointing at the enclosing node.
                        VerifAllocTreeDX()
                        Gl_JMax_TreeDX = Gl_JMax_TreeDX + 1
                        Gl_NivCoursDX = Gl_NivCoursDX + 1
                        Gl_TreeDX(Gl_JMax_TreeDX).Level = Gl_NivCoursDX
                        Gl_TreeDX(Gl_JMax_TreeDX).Nom = ""   'Le nom d'un node
                        Gl_TreeDX(Gl_JMax_TreeDX).Pere = Gl_NodeCoursDX
                        Gl_TreeDX(Gl_JMax_TreeDX).PtrDeb = 0
                        Gl_TreeDX(Gl_JMax_TreeDX).PtrMotsReserves = 1   'l'index du motreserve dans TabMotsReserves
                        Gl_NodeCoursDX = Gl_JMax_TreeDX
                        RempTablesDX(Gl_JMax_TreeDX, blFin, flerrtmp)   'rempli les tables de la bdd
                        If flerrtmp Then
                            Flerr = flerrtmp
                            GoTo fin
                        End If
                        flagAccol = False
                        flagMotOk = False
                        GoTo nex
                    Else  ' Here system Open a sublevel because Top level object name exists
                        VerifAllocTreeDX()
                        Gl_JMax_TreeDX = Gl_JMax_TreeDX + 1
                        Gl_NivCoursDX = Gl_NivCoursDX + 1
                        Gl_TreeDX(Gl_JMax_TreeDX).Level = Gl_NivCoursDX
                        If flagMotOk = True Then
                            Gl_TreeDX(Gl_JMax_TreeDX).Nom = StrTmp  'the name of .x
                        Else
                            Gl_TreeDX(Gl_JMax_TreeDX).Nom = ""
                        End If
                        Gl_TreeDX(Gl_JMax_TreeDX).Pere = Gl_NodeCoursDX
                        Gl_TreeDX(Gl_JMax_TreeDX).PtrDeb = 0
                        ' The keyword's index in Gl_MotsReserves becomes the node kind that
                        ' RempTablesDX, CreateFileOutDX, CreatContourObjetsDX and
                        ' Calc_Aff_dim_objet switch on.
                        Gl_TreeDX(Gl_JMax_TreeDX).PtrMotsReserves = IndiceMotReserveDX
                        Gl_NodeCoursDX = Gl_JMax_TreeDX
                        RempTablesDX(Gl_JMax_TreeDX, blFin, flerrtmp)
                        If flerrtmp Then
                            Flerr = flerrtmp
                            GoTo fin
                        End If
                        flagAccol = False
                        flagMotOk = False
                        ' Close a TempPlate Level if necessary
                        If Gl_TreeDX(Gl_JMax_TreeDX).PtrMotsReserves = 3 Then
                            ' The template node is removed: the next block reuses its slot, and
                            ' nothing of it reaches the output or the readers.
                            Gl_NodeCoursDX = Gl_TreeDX(Gl_JMax_TreeDX).Pere
                            Gl_JMax_TreeDX = Gl_JMax_TreeDX - 1
                            Gl_NivCoursDX = Gl_NivCoursDX - 1
                        End If
                        GoTo nex
                    End If
                ElseIf MotCle = "}" Then
                    ' A "}" only moves the current node and level back to the parent. The node
                    ' stays in Gl_TreeDX, so Gl_JMax_TreeDX counts every block kept. A stray "}"
                    ' at level 0 makes Gl_NivCoursDX negative, and the end check reports that as
                    ' error 5.
                    Gl_NodeCoursDX = Gl_TreeDX(Gl_NodeCoursDX).Pere
                    Gl_NivCoursDX = Gl_NivCoursDX - 1
                    GoTo nex
                End If
            End If
            ' Keywords are matched without regard to case, from index 2 upward. Index 1 is not
            ' searched, since it is the kind given to unnamed blocks. No match gives error 6.
            If flagAccol = False Then
                StrWork2 = MotCle
                For Indmot = 2 To UBound(Gl_MotsReserves)
                    If StrWork2.ToUpper = Gl_MotsReserves(Indmot).MotCle.ToUpper Then GoTo ExitFor
                Next
                Flerr = 6
                GoTo fin
ExitFor:
                flagAccol = True
                IndiceMotReserveDX = Indmot
                GoTo nex
            End If
            ' Only one name may sit between a keyword and its "{". A second word gives error 7.
            If flagMotOk = False Then
                flagMotOk = True
                StrTmp = MotCle  '*** the first name will be stock
                GoTo nex
            End If
            Flerr = 7
            GoTo fin
        Else
            GoTo fin
        End If
fin1:
        ' End of file with Gl_NivCoursDX not back at 0 means the braces do not balance. Error 5 is
        ' returned and nothing is written.
        If Gl_NivCoursDX Then
            Flerr = 5
            FileClose(Gl_NbFileInDX)
            Exit Sub
        End If
        FileClose(Gl_NbFileInDX)
        ' Flerr takes flerrtmp. That is 0 after the last successful word read, or the code from
        ' CreateFileOutDX when output was requested.
        If blCreatFileOut = True Then
            CreateFileOutDX(FileOut, flerrtmp)
        End If
        Flerr = flerrtmp
        Exit Sub
fin:
        FileClose(Gl_NbFileInDX)
    End Sub

    '***************************************************************************
    '*              SYNCHRONISE LA LECTURE A UN MOT. GL_LEC INCHANGE
    '***************************************************************************
    Sub RechMotCleouSepAccoladeDX(ByRef MotCle As String, ByRef BlFin As Boolean, ByRef FlErr As Integer)
        ' Skips spaces, reading further lines as needed, and returns the next word, "{" or "}"
        ' through Prend_MotouSepAccoladeDX. BlFin is set only when the file ends before any
        ' non-space character. Gl_JD is left just past what was returned.
        Dim I As Integer
        Dim Mot As String
        Dim FlErrTmp As Boolean
        Dim Flerr1 As Integer
        BlFin = False
        Flerr = 0
        MotCle = ""
        Mot = ""
        If Gl_JD > Gl_lgE Then
            Pinit.PInit_LecTxtDX(Gl_NbFileInDX, FlErrTmp)
            If FlErrTmp Then
                BlFin = True
                Exit Sub
            End If
        End If
        ' Blank or all-space lines are passed over. The loop ends only at a non-space character
        ' (the jump to fin) or at end of file.
        Do
            For I = Gl_JD To Gl_lgE
                If Not Mid(Gl_E, I, 1) = " " Then GoTo fin
            Next
            Pinit.PInit_LecTxtDX(Gl_NbFileInDX, FlErrTmp)
        Loop Until FlErrTmp
        BlFin = True
        Exit Sub
fin:
        Gl_JD = I
        Call Prend_MotouSepAccoladeDX(Mot, Flerr1)  ' on prend le mot ou "}"  ou "{"
        If Flerr1 Then
            Flerr = Flerr1
            Exit Sub
        End If
        MotCle = Mot
    End Sub

    ''' <summary>
    ''' Takes the token at Gl_JD: a brace on its own if it is the first character, otherwise
    ''' everything up to the next space or the line end. A brace inside a word stays in it, so
    ''' "Mesh{" is one word, and XConvDX rejects it as an unknown keyword. Gl_JD ends on the space
    ''' after the word, or one past the line end.
    ''' </summary>
    Sub Prend_MotouSepAccoladeDX(ByRef Mot As String, ByRef FlErr As Integer)
        Dim JD1, LG As Short
        FlErr = 0
        If (Mid(Gl_E, Gl_JD, 1) = "{" Or (Mid(Gl_E, Gl_JD, 1) = "}")) Then
            Mot = Mid(Gl_E, Gl_JD, 1)
            Gl_JD = Gl_JD + 1
            Exit Sub
        End If
        For JD1 = Gl_JD To Gl_lgE
            If Mid(Gl_E, JD1, 1) = " " Then
                LG = JD1 - Gl_JD
                GoTo fin
            End If
        Next JD1
        LG = Gl_lgE - Gl_JD + 1
        JD1 = Gl_lgE + 1
fin:
        Mot = Mid(Gl_E, Gl_JD, LG)
        Gl_JD = JD1
    End Sub

    ''' <summary>
    ''' Calls the decoder for the node's kind and passes back its end-of-file flag and error code. A
    ''' kind outside 1 to 11 gives error 8 without reading. The case numbers are indexes into
    ''' Gl_MotsReserves, so that table's order must match the decoders here and the cases in
    ''' CreateFileOutDX.
    ''' </summary>
    Sub RempTablesDX(ByRef IndTree As Integer, ByRef blFin As Boolean, ByRef FlErr As Integer)
        blFin = False
        FlErr = 0
        Dim flerr1 As Integer
        Dim ind As Boolean
        Select Case Gl_TreeDX(IndTree).PtrMotsReserves
            Case 1
                DecodeDX_Reference(IndTree, ind, flerr1)
            Case 2
                DecodeDX_Header(IndTree, ind, flerr1)
            Case 3
                DecodeDX_Template(ind, flerr1)
            Case 4
                DecodeDX_Material(IndTree, ind, flerr1)
            Case 5
                DecodeDX_TextureFilename(IndTree, ind, flerr1)
            Case 6
                DecodeDX_Frame(IndTree, ind, flerr1)
            Case 7
                DecodeDX_FrameTransformMatrix(IndTree, ind, flerr1)
            Case 8
                DecodeDX_Mesh(IndTree, ind, flerr1)
            Case 9
                DecodeDX_MeshNormals(IndTree, ind, flerr1)
            Case 10
                DecodeDX_MeshTextureCoords(IndTree, ind, flerr1)
            Case 11
                DecodeDX_MeshMaterialList(IndTree, ind, flerr1)
            Case Else
                FlErr = 8
                Exit Sub
        End Select
        FlErr = flerr1
        blFin = ind
    End Sub

    ''' <summary>
    ''' Reads a material count, a face count, and one material index per face into Gl_ShortDX. For
    ''' this kind the Gl_PtrMeshSurfDX record uses NbPtsMesh for the material count and ptrSurf for
    ''' the first Gl_ShortDX entry, as CreateFileOutDX case 11 expects. "2; 3; 0, 1, 1;;" stores 2,
    ''' 3 and the entries 0, 1, 1.
    ''' </summary>
    Sub DecodeDX_MeshMaterialList(ByRef IndTree As Integer, ByRef blFin As Boolean, ByRef FlErr As Integer)
        Dim j As Integer
        Dim flfin As Boolean
        Dim FlErrLec, nbPts, nbsurf As Integer
        Dim stwork As String
        Dim TypeChar As Char
        blFin = False
        FlErr = 0
        stwork = ""
        ' Each decoder that uses Gl_PtrMeshSurfDX appends one record and points PtrDeb at it. The
        ' node links a block to its data, not the block's position in the pool.
        VerifAllocPtrMeshSurfDX()
        Gl_JMax_PtrMeshSurfDX = Gl_JMax_PtrMeshSurfDX + 1
        Gl_TreeDX(IndTree).PtrDeb = Gl_JMax_PtrMeshSurfDX ' ptr sur Gl_PtrMeshSurf
        ' NbMaterials; ||| NbFacesIndices; ... ;;
        TypeChar = ";"c
        RechMotSepAnyWhereDX(TypeChar, stwork, flfin, FlErrLec)     'LecMot;
        If flfin Or FlErrLec Then GoTo fin
        nbPts = CInt(Val(stwork))
        Gl_PtrMeshSurfDX(Gl_JMax_PtrMeshSurfDX).NbPtsMesh = nbPts '/// PtsMesh
        TypeChar = ";"c
        RechMotSepAnyWhereDX(TypeChar, stwork, flfin, FlErrLec)
        If flfin Or FlErrLec Then GoTo fin
        nbsurf = CInt(Val(stwork))
        Gl_PtrMeshSurfDX(Gl_JMax_PtrMeshSurfDX).NbSurf = nbsurf '/// nbsurfaces
        Gl_PtrMeshSurfDX(Gl_JMax_PtrMeshSurfDX).ptrSurf = Gl_JMax_ShortDX + 1 '/// ptr sur Gl_ShortDX
        ' A count of zero or less skips the loop. A stored index outside the Short range makes
        ' CShort throw.
        For j = 1 To nbsurf
            VerifAllocShortDX()
            Gl_JMax_ShortDX = Gl_JMax_ShortDX + 1
            If j = nbsurf Then
                TypeChar = ";"c
            Else
                TypeChar = ","c
            End If
            RechMotSepAnyWhereDX(TypeChar, stwork, flfin, FlErrLec)     'LecMot,
            If flfin Or FlErrLec Then GoTo fin
            Gl_ShortDX(Gl_JMax_ShortDX) = CShort(Val(stwork))
        Next j
        ' The closing ";" of the list is optional. It is consumed only if it sits at Gl_JD on the
        ' current line.
        If Gl_JD > Gl_lgE Then Exit Sub
        If Mid(Gl_E, Gl_JD, 1) = ";" Then Gl_JD = Gl_JD + 1
        Exit Sub
fin:
        blFin = flfin
        FlErr = FlErrLec
    End Sub

    ''' <summary>
    ''' Reads a count, then for each point u and v, each ending in ";", with "," between points and
    ''' ";" after the last, as in "2; u1;v1;, u2;v2;;". The pairs go to consecutive Gl_TexCoordDX
    ''' entries, starting at the one ptrMesh points to.
    ''' </summary>
    Sub DecodeDX_MeshTextureCoords(ByRef IndTree As Integer, ByRef blFin As Boolean, ByRef FlErr As Integer)
        Dim i As Integer
        Dim flfin As Boolean
        Dim FlErrLec, nbPts As Integer
        Dim stwork As String
        Dim TypeChar As Char
        blFin = False
        FlErr = 0
        stwork = ""
        VerifAllocPtrMeshSurfDX()
        Gl_JMax_PtrMeshSurfDX = Gl_JMax_PtrMeshSurfDX + 1
        Gl_TreeDX(IndTree).PtrDeb = Gl_JMax_PtrMeshSurfDX ' ptr sur Gl_PtrMeshSurf
        TypeChar = ";"c
        RechMotSepAnyWhereDX(TypeChar, stwork, flfin, FlErrLec)     'LecMot;
        If flfin Or FlErrLec Then GoTo fin
        nbPts = CInt(Val(stwork))
        Gl_PtrMeshSurfDX(Gl_JMax_PtrMeshSurfDX).NbPtsMesh = nbPts '/// PtsMesh
        Gl_PtrMeshSurfDX(Gl_JMax_PtrMeshSurfDX).ptrMesh = Gl_JMax_TexCoordDX + 1 ' ptr sur Gl_TexCoordDX (X, Y)
        For i = 1 To nbPts
            VerifAllocTexCoordDX()
            Gl_JMax_TexCoordDX = Gl_JMax_TexCoordDX + 1
            TypeChar = ";"c
            RechMotSepAnyWhereDX(TypeChar, stwork, flfin, FlErrLec)     'LecMot;
            If flfin Or FlErrLec Then GoTo fin
            Gl_TexCoordDX(Gl_JMax_TexCoordDX).X = ConvNormalDX(stwork)
            TypeChar = ";"c
            RechMotSepAnyWhereDX(TypeChar, stwork, flfin, FlErrLec)     'LecMot;
            If flfin Or FlErrLec Then GoTo fin
            Gl_TexCoordDX(Gl_JMax_TexCoordDX).Y = ConvNormalDX(stwork)
            If (i = nbPts) Then TypeChar = ";"c Else TypeChar = ","c
            ' RechCarSuivantEgalSeparateurDX leaves Gl_JD on the separator, so it is stepped over
            ' here. A wrong separator returns error 10.
            RechCarSuivantEgalSeparateurDX(TypeChar, flfin, FlErrLec)
            If flfin Or FlErrLec Then GoTo fin
            Gl_JD = Gl_JD + 1
        Next i
        Exit Sub
fin:
        blFin = flfin
        FlErr = FlErrLec
    End Sub

    ''' <summary>
    ''' Uses the same layout and storage as DecodeDX_Mesh, with normals going into the shared
    ''' Gl_MeshDX pool and index lists into Gl_SurfDX. No face is counted in Gl_DxNbFacettes, and
    ''' indexes are checked against the normal count.
    ''' </summary>
    Sub DecodeDX_MeshNormals(ByRef IndTree As Integer, ByRef blFin As Boolean, ByRef FlErr As Integer)
        Dim i, i1, j, nbsurf, nbPts, NbjsSurf As Integer
        Dim flfin As Boolean
        Dim FlErrLec As Integer
        Dim stwork As String
        Dim TypeChar As Char
        blFin = False
        FlErr = 0
        stwork = ""
        VerifAllocPtrMeshSurfDX()
        Gl_JMax_PtrMeshSurfDX = Gl_JMax_PtrMeshSurfDX + 1
        Gl_TreeDX(IndTree).PtrDeb = Gl_JMax_PtrMeshSurfDX ' ptr sur Gl_PtrMeshSurf
        ' NbNormales; ||| NDef(Pt_X; Pt_Y; Pt_Z); ... ;;||| NbSurface; |||
        ' NbPts_Surface1 ;...; ,... NbPts_Surface2 ;...; ;
        TypeChar = ";"c
        RechMotSepAnyWhereDX(TypeChar, stwork, flfin, FlErrLec)     'LecMot;
        If flfin Or FlErrLec Then GoTo fin
        nbPts = CInt(Val(stwork))
        Gl_PtrMeshSurfDX(Gl_JMax_PtrMeshSurfDX).NbPtsMesh = nbPts '/// PtsMesh
        Gl_PtrMeshSurfDX(Gl_JMax_PtrMeshSurfDX).ptrMesh = Gl_JMax_MeshDX + 1 ' ptr sur Gl_MeshDX (Pt_X, Pt_Y, Pt_Z
        For i = 1 To nbPts
            VerifAllocMeshDX()
            Gl_JMax_MeshDX = Gl_JMax_MeshDX + 1
            TypeChar = ";"c
            RechMotSepAnyWhereDX(TypeChar, stwork, flfin, FlErrLec)     'LecMot;
            If flfin Or FlErrLec Then GoTo fin
            ' X is stored negated. CreateFileOutDX writes the stored value, so X in the output has
            ' the opposite sign to the input.
            Gl_MeshDX(Gl_JMax_MeshDX).X = -ConvNormalDX(stwork)
            TypeChar = ";"c
            RechMotSepAnyWhereDX(TypeChar, stwork, flfin, FlErrLec)     'LecMot;
            If flfin Or FlErrLec Then GoTo fin
            Gl_MeshDX(Gl_JMax_MeshDX).Y = ConvNormalDX(stwork)
            TypeChar = ";"c
            RechMotSepAnyWhereDX(TypeChar, stwork, flfin, FlErrLec)     'LecMot;
            If flfin Or FlErrLec Then GoTo fin
            Gl_MeshDX(Gl_JMax_MeshDX).Z = ConvNormalDX(stwork)
            If (i = nbPts) Then TypeChar = ";"c Else TypeChar = ","c
            RechCarSuivantEgalSeparateurDX(TypeChar, flfin, FlErrLec)
            If flfin Or FlErrLec Then GoTo fin
            Gl_JD = Gl_JD + 1
        Next i
        TypeChar = ";"c
        RechMotSepAnyWhereDX(TypeChar, stwork, flfin, FlErrLec)
        If flfin Or FlErrLec Then GoTo fin
        nbsurf = CInt(Val(stwork))
        Gl_PtrMeshSurfDX(Gl_JMax_PtrMeshSurfDX).NbSurf = nbsurf '/// nbsurfaces
        Gl_PtrMeshSurfDX(Gl_JMax_PtrMeshSurfDX).ptrSurf = Gl_JMax_SurfDX + 1 '/// ptr sur Gl_SurfDX
        For j = 1 To nbsurf
            TypeChar = ";"c
            RechMotSepAnyWhereDX(TypeChar, stwork, flfin, FlErrLec)
            If flfin Or FlErrLec Then GoTo fin
            NbjsSurf = CInt(Val(stwork))
            If NbjsSurf < 0 Then
                FlErrLec = 10
                GoTo fin
            End If
            VerifAllocSurfDX()
            Gl_JMax_SurfDX = (Gl_JMax_SurfDX + 1)
            'Numfacettes (longueur de facettes + les memes en pointeur sur MeshDX
            Gl_SurfDX(Gl_JMax_SurfDX).Nb_ptr = NbjsSurf '/// nb points of a containt
            For i1 = 1 To NbjsSurf   ' Nb_PtsSurface
                If (i1 = NbjsSurf) Then TypeChar = ";"c Else TypeChar = ","c
                RechMotSepAnyWhereDX(TypeChar, stwork, flfin, FlErrLec)
                If flfin Or FlErrLec Then GoTo fin
                Dim IndPt As Integer
                IndPt = CInt(Val(stwork))
                If IndPt < 0 Or IndPt >= nbPts Then
                    FlErrLec = 10
                    GoTo fin
                End If
                VerifAllocSurfDX()
                Gl_JMax_SurfDX = Gl_JMax_SurfDX + 1
                Gl_SurfDX(Gl_JMax_SurfDX).Nb_ptr = IndPt '/// ptr sur Gl_MeshDX
            Next i1
            If (j = nbsurf) Then TypeChar = ";"c Else TypeChar = ","c
            RechCarSuivantEgalSeparateurDX(TypeChar, flfin, FlErrLec)
            If flfin Or FlErrLec Then GoTo fin
            Gl_JD = Gl_JD + 1
        Next j
        Exit Sub
fin:
        blFin = flfin
        FlErr = FlErrLec
    End Sub

    ''' <summary>
    ''' Reads a vertex count with X;Y;Z triples, then a face count and, for each face, "n; i1, ...,
    ''' in;" with "," between faces. For each face Gl_SurfDX gets one entry holding n, then n
    ''' entries holding vertex indexes, which must lie from 0 to count - 1 or error 10 results. Face
    ''' "3; 0, 1, 2;" adds 3, 0, 1, 2, and ptrSurf points at the first face's count entry.
    ''' </summary>
    Sub DecodeDX_Mesh(ByRef IndTree As Integer, ByRef blFin As Boolean, ByRef FlErr As Integer)
        Dim i, i1, j, nbsurf, nbPts, NbjsSurf As Integer
        Dim flfin As Boolean
        Dim FlErrLec As Integer
        Dim stwork As String
        Dim TypeChar As Char
        blFin = False
        FlErr = 0
        stwork = ""
        VerifAllocPtrMeshSurfDX()
        Gl_JMax_PtrMeshSurfDX = Gl_JMax_PtrMeshSurfDX + 1
        Gl_TreeDX(IndTree).PtrDeb = Gl_JMax_PtrMeshSurfDX ' ptr sur Gl_PtrMeshSurf
        ' NbMeshs; ||| NDef(Pt_X; Pt_Y; Pt_Z); ... ;;||| NbSurface; |||
        ' NbPts_Surface1 ;...; ,... NbPts_Surface2 ;...; ;
        TypeChar = ";"c
        RechMotSepAnyWhereDX(TypeChar, stwork, flfin, FlErrLec)     'LecMot;
        If flfin Or FlErrLec Then GoTo fin
        nbPts = CInt(Val(stwork))
        Gl_PtrMeshSurfDX(Gl_JMax_PtrMeshSurfDX).NbPtsMesh = nbPts '/// PtsMesh
        Gl_PtrMeshSurfDX(Gl_JMax_PtrMeshSurfDX).ptrMesh = Gl_JMax_MeshDX + 1 ' ptr sur Gl_MeshDX (Pt_X, Pt_Y, Pt_Z
        For i = 1 To nbPts
            VerifAllocMeshDX()
            Gl_JMax_MeshDX = Gl_JMax_MeshDX + 1
            TypeChar = ";"c
            RechMotSepAnyWhereDX(TypeChar, stwork, flfin, FlErrLec)     'LecMot;
            If flfin Or FlErrLec Then GoTo fin
            Gl_MeshDX(Gl_JMax_MeshDX).X = -ConvNormalDX(stwork)
            TypeChar = ";"c
            RechMotSepAnyWhereDX(TypeChar, stwork, flfin, FlErrLec)     'LecMot;
            If flfin Or FlErrLec Then GoTo fin
            Gl_MeshDX(Gl_JMax_MeshDX).Y = ConvNormalDX(stwork)
            TypeChar = ";"c
            RechMotSepAnyWhereDX(TypeChar, stwork, flfin, FlErrLec)     'LecMot;
            If flfin Or FlErrLec Then GoTo fin
            Gl_MeshDX(Gl_JMax_MeshDX).Z = ConvNormalDX(stwork)
            If (i = nbPts) Then TypeChar = ";"c Else TypeChar = ","c
            RechCarSuivantEgalSeparateurDX(TypeChar, flfin, FlErrLec)
            If flfin Or FlErrLec Then GoTo fin
            Gl_JD = Gl_JD + 1
        Next i
        TypeChar = ";"c
        RechMotSepAnyWhereDX(TypeChar, stwork, flfin, FlErrLec)
        If flfin Or FlErrLec Then GoTo fin
        nbsurf = CInt(Val(stwork))
        Gl_PtrMeshSurfDX(Gl_JMax_PtrMeshSurfDX).NbSurf = nbsurf '/// nbsurfaces
        Gl_PtrMeshSurfDX(Gl_JMax_PtrMeshSurfDX).ptrSurf = Gl_JMax_SurfDX + 1 '/// ptr sur Gl_SurfDX
        For j = 1 To nbsurf
            ' Goes up by one per face, whatever its number of vertices. The count is not undone if
            ' parsing later stops with an error.
            Gl_DxNbFacettes += 1 'calcul le nombre de facettes triangulaires
            TypeChar = ";"c
            RechMotSepAnyWhereDX(TypeChar, stwork, flfin, FlErrLec)
            If flfin Or FlErrLec Then GoTo fin
            NbjsSurf = CInt(Val(stwork))
            If NbjsSurf < 0 Then
                FlErrLec = 10
                GoTo fin
            End If
            VerifAllocSurfDX()
            Gl_JMax_SurfDX = (Gl_JMax_SurfDX + 1)
            'Numfacettes (longueur de facettes + les memes en pointeur sur MeshDX
            Gl_SurfDX(Gl_JMax_SurfDX).Nb_ptr = NbjsSurf '/// nb points of a containt
            For i1 = 1 To NbjsSurf   ' Nb_PtsSurface
                If (i1 = NbjsSurf) Then TypeChar = ";"c Else TypeChar = ","c
                RechMotSepAnyWhereDX(TypeChar, stwork, flfin, FlErrLec)
                If flfin Or FlErrLec Then GoTo fin
                Dim IndPt As Integer
                IndPt = CInt(Val(stwork))
                If IndPt < 0 Or IndPt >= nbPts Then
                    FlErrLec = 10
                    GoTo fin
                End If
                VerifAllocSurfDX()
                Gl_JMax_SurfDX = Gl_JMax_SurfDX + 1
                Gl_SurfDX(Gl_JMax_SurfDX).Nb_ptr = IndPt '/// ptr sur Gl_MeshDX
            Next i1
            If (j = nbsurf) Then TypeChar = ";"c Else TypeChar = ","c
            RechCarSuivantEgalSeparateurDX(TypeChar, flfin, FlErrLec)
            If flfin Or FlErrLec Then GoTo fin
            Gl_JD = Gl_JD + 1
        Next j
        Exit Sub
fin:
        blFin = flfin
        FlErr = FlErrLec
    End Sub

    ''' <summary>
    ''' Stores the 16 matrix values in consecutive Gl_DBlesDX entries from PtrDeb: fifteen end in
    ''' ",", the last in ";", and one more ";" must follow. The final check looks for "}" and leaves
    ''' Gl_JD on it so XConvDX closes the node. Only end of file is reported from that check; any
    ''' other character is left for the main loop to read.
    ''' </summary>
    Sub DecodeDX_FrameTransformMatrix(ByRef IndTree As Integer, ByRef blFin As Boolean, ByRef FlErr As Integer)
        Dim i As Integer
        Dim flfin As Boolean
        Dim FlErrLec As Integer
        Dim stwork As String
        Dim TypeChar, charlast As Char
        blFin = False
        FlErr = 0
        stwork = ""
        Gl_TreeDX(IndTree).PtrDeb = (Gl_JMax_DblesDX + 1)
        For i = 1 To 15
            VerifAllocDBlesDX()
            TypeChar = ","c   'LecMot,
            RechMotSepAnyWhereDX(TypeChar, stwork, flfin, FlErrLec)
            If flfin Or FlErrLec Then GoTo fin
            Gl_JMax_DblesDX = Gl_JMax_DblesDX + 1
            Gl_DBlesDX(Gl_JMax_DblesDX) = ConvNormalDX((stwork))
        Next i
        VerifAllocDBlesDX()
        charlast = ";"c
        RechMotSepAnyWhereDX(charlast, stwork, flfin, FlErrLec)
        If flfin Or FlErrLec Then GoTo fin
        Gl_JMax_DblesDX = Gl_JMax_DblesDX + 1
        Gl_DBlesDX(Gl_JMax_DblesDX) = ConvNormalDX((stwork))
        ' "; ; }"
        ' Exception pour fichier de Blender (180105) (strange !)
        charlast = ";"c
        RechCarSuivantEgalSeparateurDX(charlast, flfin, FlErrLec)
        If flfin Or FlErrLec Then GoTo fin
        Gl_JD = Gl_JD + 1
        charlast = "}"c
        RechCarSuivantEgalSeparateurDX(charlast, flfin, FlErrLec)
        If flfin = False Then
            Exit Sub
        End If

fin:
        blFin = flfin
        FlErr = FlErrLec
    End Sub

    ''' <summary>
    ''' A frame has no data of its own. Its children are read as nested blocks by XConvDX.
    ''' </summary>
    Sub DecodeDX_Frame(ByRef IndTree As Integer, ByRef blFin As Boolean, ByRef FlErr As Integer)
        blFin = False
        FlErr = 0
        ' Nothing to do because NDef. only introduction to next .
    End Sub

    ''' <summary>
    ''' Reads the name up to ";", quotes included, and requires "}" next, which is left for XConvDX
    ''' to close the node. It stores in Gl_ChainesDX the name with a directory prefix from
    ''' Sys_AddSlashDir, with every "\" turned into "/" and everything in lower case. Only end of
    ''' file stops it at the "}" check.
    ''' </summary>
    Sub DecodeDX_TextureFilename(ByRef IndTree As Integer, ByRef blFin As Boolean, ByRef FlErr As Integer)
        ' *******************Texture Filename Template *************************
        ' Template TextureFilename {
        ' <3D82AB48-62DA-11CF-AB39-0020AF71E433>
        ' STRING filename;
        ' }
        '-------------------- Instance ---------------------
        '  TextureFilename {  "textures/track05.jpg";  }
        Dim flfin As Boolean
        Dim FlErrLec As Integer
        Dim stwork As String
        Dim texture2 As String
        Dim texture3 As String
        stwork = ""
        blFin = False
        FlErr = 0
        Dim TypeChar As Char
        TypeChar = ";"c
        'Exception si line vide entre "}" et ";"
        RechMotSepAnyWhereDX(TypeChar, stwork, flfin, FlErrLec)
        If flfin Or FlErrLec Then GoTo fin
        TypeChar = "}"c
        RechCarSuivantEgalSeparateurDX(TypeChar, flfin, FlErrLec)
        If flfin Then GoTo fin
        ' Mid(stwork, 1, 1) is the opening quote, so the prefix lands inside the quotes, ahead of
        ' the rest of the name and its closing quote.
        texture2 = Mid(stwork, 1, 1) & Sys_AddSlashDir(Gl_Ini_Dir_Condor) & Mid(stwork, 2, Len(stwork) - 1)
        texture3 = texture2.Replace("\", "/")
        VerifAllocChainesDX()
        Gl_JMax_chainesDX = Gl_JMax_chainesDX + 1
        Gl_ChainesDX(Gl_JMax_chainesDX) = texture3.ToLower
        Gl_TreeDX(IndTree).PtrDeb = Gl_JMax_chainesDX
        Exit Sub
fin:
        blFin = flfin
        FlErr = FlErrLec
    End Sub

    ''' <summary>
    ''' Stores eleven values in consecutive Gl_DBlesDX entries from PtrDeb. First come four values
    ''' ended by ";" plus one more ";", then one value ended by ";", then two groups of three, each
    ''' ended by ";" plus one more ";". Inside a group the values are split by "," in CX files and
    ''' by ";" in X files. CreateFileOutDX case 4 reads them back in this order.
    ''' </summary>
    Sub DecodeDX_Material(ByRef IndTree As Integer, ByRef blFin As Boolean, ByRef FlErr As Integer)
        Dim Index As Integer
        Dim flfin As Boolean
        Dim FlErrLec As Integer
        blFin = False
        FlErr = 0
        Dim stwork As String
        stwork = ""
        Gl_TreeDX(IndTree).PtrDeb = Gl_JMax_DblesDX + 1
        Dim TypeChar As Char
        If (Gl_blFlagCX = True) Then
            TypeChar = ","c
        Else
            TypeChar = ";"c
        End If
        For Index = 1 To 3
            VerifAllocDBlesDX()
            RechMotSepAnyWhereDX(TypeChar, stwork, flfin, FlErrLec)
            If flfin Or FlErrLec Then GoTo fin
            Gl_JMax_DblesDX = Gl_JMax_DblesDX + 1
            Gl_DBlesDX(Gl_JMax_DblesDX) = ConvNormalDX((stwork))
        Next Index
        VerifAllocDBlesDX()
        Dim TypeCharLast As Char
        TypeCharLast = ";"c
        RechMotSepAnyWhereDX(TypeCharLast, stwork, flfin, FlErrLec)
        If flfin Or FlErrLec Then GoTo fin
        Gl_JMax_DblesDX = Gl_JMax_DblesDX + 1
        Gl_DBlesDX(Gl_JMax_DblesDX) = ConvNormalDX((stwork))
        TypeCharLast = ";"c
        'Exception si line vide entre "}" et ";"
        RechCarSuivantEgalSeparateurDX(TypeCharLast, flfin, FlErrLec)
        If flfin Or FlErrLec Then GoTo fin
        Gl_JD = Gl_JD + 1
        VerifAllocDBlesDX()
        TypeCharLast = ";"c
        'Exception si line vide entre "}" et ";"
        RechMotSepAnyWhereDX(TypeCharLast, stwork, flfin, FlErrLec)
        If flfin Or FlErrLec Then GoTo fin
        Gl_JMax_DblesDX = Gl_JMax_DblesDX + 1
        Gl_DBlesDX(Gl_JMax_DblesDX) = ConvNormalDX((stwork))
        For Index = 1 To 2
            VerifAllocDBlesDX()
            RechMotSepAnyWhereDX(TypeChar, stwork, flfin, FlErrLec)
            If flfin Or FlErrLec Then GoTo fin
            Gl_JMax_DblesDX = Gl_JMax_DblesDX + 1
            Gl_DBlesDX(Gl_JMax_DblesDX) = ConvNormalDX((stwork))
            VerifAllocDBlesDX()
            RechMotSepAnyWhereDX(TypeChar, stwork, flfin, FlErrLec)
            If flfin Or FlErrLec Then GoTo fin
            Gl_JMax_DblesDX = Gl_JMax_DblesDX + 1
            Gl_DBlesDX(Gl_JMax_DblesDX) = ConvNormalDX((stwork))
            VerifAllocDBlesDX()
            TypeCharLast = ";"c
            RechMotSepAnyWhereDX(TypeCharLast, stwork, flfin, FlErrLec)
            If flfin Or FlErrLec Then GoTo fin
            Gl_JMax_DblesDX = Gl_JMax_DblesDX + 1
            Gl_DBlesDX(Gl_JMax_DblesDX) = ConvNormalDX((stwork))
            ' Exception pour fichier de Blender (180105)
            TypeCharLast = ";"c
            RechCarSuivantEgalSeparateurDX(TypeCharLast, flfin, FlErrLec)
            If flfin Or FlErrLec Then GoTo fin
            Gl_JD = Gl_JD + 1
        Next Index
        Exit Sub
fin:
        blFin = flfin
        FlErr = FlErrLec
    End Sub

    ''' <summary>
    ''' Skips a template body across lines up to its "}", leaving Gl_JD just past it. A "{" before
    ''' that gives error 11. Nothing is stored, and XConvDX then drops the node it opened.
    ''' </summary>
    Sub DecodeDX_Template(ByRef blFin As Boolean, ByRef FlErr As Integer)
        '*************** Header Template ********************
        ' Template XFileHeader {
        '<3D82AB43-62DA-11CF-AB39-0020AF71E433>
        ' WORD major;
        ' WORD minor;
        ' DWORD flags;
        ' }
        Dim JD1 As Integer
        Dim flfin As Boolean
        blFin = False
        FlErr = 0
        If Gl_JD <= Gl_lgE Then GoTo Cherche
Re:
        Pinit.PInit_LecTxtDX(Gl_NbFileInDX, flfin)
        If flfin = True Then
            blFin = True
            Exit Sub
        End If
Cherche:
        For JD1 = Gl_JD To Gl_lgE
            If (Mid(Gl_E, JD1, 1) = "{") Then
                FlErr = 11
                Exit Sub
            ElseIf (Mid(Gl_E, JD1, 1) = "}") Then
                Gl_JD = JD1 + 1
                Exit Sub
            End If
        Next JD1
        GoTo Re
    End Sub

    ''' <summary>
    ''' Stores the name between "{" and "}" as the reference text, without the spaces around it,
    ''' so it matches the material's name. Example: "{ Mat1 }" stores "Mat1".
    ''' </summary>
    Sub DecodeDX_Reference(ByRef IndTree As Integer, ByRef blFin As Boolean, ByRef FlErr As Integer)
        Dim flfin As Boolean
        Dim FlErrLec As Integer
        blFin = False
        FlErr = 0
        Dim stwork As String
        stwork = ""
        ' Sep = "}" avec les "{" internes.  Sep = ";" sinon
        Dim TypeChar As Char
        TypeChar = "}"c
        RechMotSepAnyWhereDX(TypeChar, stwork, flfin, FlErrLec)
        If flfin Or FlErrLec Then GoTo fin
        ' Gl_JD moves back onto the "}" so XConvDX reads it and closes the node. An empty "{ }",
        ' or a name with no "}" after it on the same line, gives error 10 from
        ' RechMotSepAnyWhereDX.
        Gl_JD = Gl_JD - 1
        VerifAllocChainesDX()
        Gl_JMax_chainesDX = Gl_JMax_chainesDX + 1
        Gl_ChainesDX(Gl_JMax_chainesDX) = stwork.Trim
        Gl_TreeDX(IndTree).PtrDeb = Gl_JMax_chainesDX ' on pointe sur Gl_ChainesDX(ptr)
        Exit Sub
fin:
        blFin = flfin
        FlErr = FlErrLec
    End Sub

    ''' <summary>
    ''' Reads three values, each ended by ";", and keeps them as one text with a space before each,
    ''' so 1, 0 and 1 give " 1; 0; 1; ". The "}" that must follow is left for XConvDX. The text goes
    ''' into Gl_ChainesDX with PtrDeb pointing at it, and only end of file stops the reads.
    ''' </summary>
    Sub DecodeDX_Header(ByRef IndTree As Integer, ByRef blFin As Boolean, ByRef FlErr As Integer)
        Dim flfin As Boolean
        Dim FlErrLec As Integer
        blFin = False
        FlErr = 0
        Dim Chain As String
        Dim stwork As String
        Chain = ""
        stwork = ""
        Dim TypeChar As Char
        TypeChar = ";"c
        RechMotSepAnyWhereDX(TypeChar, stwork, flfin, FlErrLec)
        If flfin Then GoTo fin
        Chain = Chain & " " & stwork & ";"
        TypeChar = ";"c
        RechMotSepAnyWhereDX(TypeChar, stwork, flfin, FlErrLec)
        If flfin Then GoTo fin
        Chain = Chain & " " & stwork & ";"
        TypeChar = ";"c
        RechMotSepAnyWhereDX(TypeChar, stwork, flfin, FlErrLec)
        If flfin Then GoTo fin
        Chain = Chain & " " & stwork & "; "
        TypeChar = "}"c
        RechCarSuivantEgalSeparateurDX(TypeChar, flfin, FlErrLec)
        If flfin Then GoTo fin
        VerifAllocChainesDX()
        Gl_JMax_chainesDX = Gl_JMax_chainesDX + 1
        Gl_ChainesDX(Gl_JMax_chainesDX) = Chain
        Gl_TreeDX(IndTree).PtrDeb = Gl_JMax_chainesDX
        Exit Sub
fin:
        blFin = flfin
        FlErr = FlErrLec
    End Sub

    '******************************************************************
    '*                SYNCHRONISE LA LECTURE SUR Sep IGNORE  PLUSIEURS ( )  INCHANGE
    '******************************************************************
    Sub RechCarSuivantEgalSeparateurDX(ByRef Sep As Char, ByRef blFin As Boolean, ByRef FlErr As Integer)
        ' Skips spaces across lines and compares the first other character with Sep. On a match
        ' Gl_JD is left on that character, not past it, so callers add 1 to consume it, or leave
        ' it for XConvDX when Sep is "}". On a mismatch this sub does not set Gl_JD and returns
        ' error 10.
        Dim I As Integer
        Dim FlErrTmp As Boolean
        blFin = False
        FlErr = 0
        If Gl_JD <= Gl_lgE Then GoTo Cherche
Re:
        Pinit.PInit_LecTxtDX(Gl_NbFileInDX, FlErrTmp)
        If FlErrTmp = True Then
            blFin = True
            Exit Sub
        End If
Cherche:
        For I = Gl_JD To Gl_lgE
            If Not (Mid(Gl_E, I, 1) = " ") Then GoTo fin
        Next
        GoTo Re
fin:
        If (Mid(Gl_E, I, 1) <> Sep) Then
            FlErr = 10
            Exit Sub
        Else
            Gl_JD = I
            Exit Sub
        End If
    End Sub

    '***************************************************************************
    '*           LIT LA LIGNE COURANTE MAIS S'ARRETE SUR LA SEP. RECHERCHE
    '***************************************************************************
    Sub RechMotSepAnyWhereDX(ByRef Sep As Char, ByRef Mot As String, ByRef blFin As Boolean, ByRef FlErr As Integer)
        ' Skips spaces across lines, then returns the text from the first other character up to,
        ' but not including, Sep, which must be on the same line. Gl_JD ends just past Sep, and
        ' trailing spaces before Sep stay in Mot. Error 10 comes when that character is the last
        ' on the line, is Sep itself (an empty word), or has no Sep after it on the line. For "
        ' 1.5; 2.0;" with Gl_JD 1 and Sep ";", Mot is "1.5" and Gl_JD becomes 7.
        Dim I, J As Integer
        Dim FlErrTmp As Boolean
        blFin = False
        FlErr = 0
        If Gl_JD <= Gl_lgE Then GoTo Cherche
Re:
        Pinit.PInit_LecTxtDX(Gl_NbFileInDX, FlErrTmp)
        If FlErrTmp = True Then
            blFin = True
            Exit Sub
        End If
Cherche:
        For I = Gl_JD To Gl_lgE
            If Not (Mid(Gl_E, I, 1) = " ") Then GoTo fin  'on cherche un car autre qu"espace
        Next I
        GoTo Re  'Sur nouvelle ligne : on recommence car la ligne peut être vide ou ne contenir que des espaces
fin:
        If I = Gl_lgE Then
            FlErr = 10
            Exit Sub
        End If
        If Mid(Gl_E, I, 1) = Sep Then
            FlErr = 10
            Exit Sub
        Else
            For J = I To Gl_lgE
                If Mid(Gl_E, J, 1) = Sep Then
                    Mot = Mid(Gl_E, I, J - I)
                    Gl_JD = J + 1
                    Exit Sub
                End If
            Next J
            FlErr = 10
            Exit Sub
        End If
    End Sub

    ''' <summary>
    ''' Gives each table its starting size: ReDim(n) allows indexes 0 to n, and a JMax of -1 marks
    ''' the table empty. Each matching VerifAlloc routine must be called before its JMax is
    ''' increased.
    ''' </summary>
    Sub AllocTTesTablesDX()
        Gl_JAlloc_TreeDX = 50 : ReDim Gl_TreeDX(Gl_JAlloc_TreeDX) : Gl_JMax_TreeDX = -1
        Gl_JAlloc_chainesDX = 50 : ReDim Gl_ChainesDX(Gl_JAlloc_chainesDX) : Gl_JMax_chainesDX = -1
        Gl_JAlloc_DBlesDX = 300 : ReDim Gl_DBlesDX(Gl_JAlloc_DBlesDX) : Gl_JMax_DblesDX = -1
        Gl_JAlloc_PtrMeshSurfDX = 100 : ReDim Gl_PtrMeshSurfDX(Gl_JAlloc_PtrMeshSurfDX) : Gl_JMax_PtrMeshSurfDX = -1
        Gl_JAlloc_MeshDX = 40000 : ReDim Gl_MeshDX(Gl_JAlloc_MeshDX) : Gl_JMax_MeshDX = -1
        Gl_JAlloc_SurfDX = 160000 : ReDim Gl_SurfDX(Gl_JAlloc_SurfDX) : Gl_JMax_SurfDX = -1
        Gl_JAlloc_TexCoordDX = 20000 : ReDim Gl_TexCoordDX(Gl_JAlloc_TexCoordDX) : Gl_JMax_TexCoordDX = -1
        Gl_JAlloc_ShortDX = 20000 : ReDim Gl_ShortDX(Gl_JAlloc_ShortDX) : Gl_JMax_ShortDX = -1
    End Sub

    ''' <summary>
    ''' Grows the table only when JMax has reached the last index, so one call before each append
    ''' keeps the next index valid. ReDim Preserve keeps the existing entries, and each table grows
    ''' by its own fixed step.
    ''' </summary>
    Sub VerifAllocTreeDX()
        If Gl_JMax_TreeDX <> Gl_JAlloc_TreeDX Then Exit Sub
        Gl_JAlloc_TreeDX = Gl_JAlloc_TreeDX + 1000
        ReDim Preserve Gl_TreeDX(Gl_JAlloc_TreeDX)
    End Sub

    Sub VerifAllocChainesDX()
        If Gl_JMax_chainesDX <> Gl_JAlloc_chainesDX Then Exit Sub
        Gl_JAlloc_chainesDX = Gl_JAlloc_chainesDX + 500
        ReDim Preserve Gl_ChainesDX(Gl_JAlloc_chainesDX)
    End Sub

    Sub VerifAllocDBlesDX()
        If Gl_JMax_DblesDX <> Gl_JAlloc_DBlesDX Then Exit Sub
        Gl_JAlloc_DBlesDX = Gl_JAlloc_DBlesDX + 300
        ReDim Preserve Gl_DBlesDX(Gl_JAlloc_DBlesDX)
    End Sub

    Sub VerifAllocPtrMeshSurfDX()
        If Gl_JMax_PtrMeshSurfDX <> Gl_JAlloc_PtrMeshSurfDX Then Exit Sub
        Gl_JAlloc_PtrMeshSurfDX = Gl_JAlloc_PtrMeshSurfDX + 2000
        ReDim Preserve Gl_PtrMeshSurfDX(Gl_JAlloc_PtrMeshSurfDX)
    End Sub

    Sub VerifAllocMeshDX()
        If Gl_JMax_MeshDX <> Gl_JAlloc_MeshDX Then Exit Sub
        Gl_JAlloc_MeshDX = Gl_JAlloc_MeshDX + 10000
        ReDim Preserve Gl_MeshDX(Gl_JAlloc_MeshDX)
    End Sub

    ''' <summary>
    ''' The Mesh decoders call this once for a face's count entry and once per index, so a triangle
    ''' uses four entries.
    ''' </summary>
    Sub VerifAllocSurfDX()
        If Gl_JMax_SurfDX <> Gl_JAlloc_SurfDX Then Exit Sub
        Gl_JAlloc_SurfDX = Gl_JAlloc_SurfDX + 30000
        ReDim Preserve Gl_SurfDX(Gl_JAlloc_SurfDX)
    End Sub

    Sub VerifAllocTexCoordDX()
        If Gl_JMax_TexCoordDX <> Gl_JAlloc_TexCoordDX Then Exit Sub
        Gl_JAlloc_TexCoordDX = Gl_JAlloc_TexCoordDX + 10000
        ReDim Preserve Gl_TexCoordDX(Gl_JAlloc_TexCoordDX)
    End Sub

    Sub VerifAllocShortDX()
        If Gl_JMax_ShortDX <> Gl_JAlloc_ShortDX Then Exit Sub
        Gl_JAlloc_ShortDX = Gl_JAlloc_ShortDX + 10000
        ReDim Preserve Gl_ShortDX(Gl_JAlloc_ShortDX)
    End Sub

    '***************************************************************************
    '*          CONVERTIT LE MOT, QUELQUE SOIT L'ETAT DE GL_EXP
    '***************************************************************************
    Function ConvNormalDX(ByRef Mot As String) As Double
        ' Decodes one number word with the decoder chosen by the file extension in XConvDX. A word
        ' that decoder rejects gives 0, so a malformed value is stored as 0 rather than reported.
        Dim strwork As String = ""
        Dim DoubleVal As Double
        If Gl_blFlagCX = True Then
            Cdr_CX_Vers_Normal(Mot, strwork, DoubleVal)
        Else
            Cdr_X_vers_Normal(Mot, strwork, DoubleVal)
        End If
        ConvNormalDX = DoubleVal
    End Function

    '******************** AFFECTATION AUX STRUCTURES ***************************
    '* Cette procedure permet de créer le SX. Elle suppose que toutes les mises*
    '* a jour sont comptabilisée dans les structures                           *
    '************************************************************************
    Sub CreateFileOutDX(ByRef FileOut As String, ByRef FlErr As Integer)
        ' Writes Gl_TreeDX in order, indenting two spaces per level. It writes the root line, then
        ' for each node a "Keyword Name {" line and its data in the layouts the decoders read,
        ' with braces closed by RuptureLevelDX and the final loop. Numbers are written as plain
        ' decimals through FmtDbleDX and FmtIntDX, not in the coded forms that were read. Error 12
        ' results when only the root exists.
        Dim StritemDepart, strFinal As String
        Dim i As Integer
        Dim StrWork As String
        Dim NbPtsMesh1, NbSurfMeshin1, NbSurfMeshin2, NbSurfMeshin11, ptrMesh1, ptrsurf1, z, w As Integer 'Dimensions des structures MeshSurfDX
        Dim NbPtsMesh2, NbSurfMeshin21, NbPtsMesh3, NbSurfMeshin3, ptrMesh2, ptrsurf2 As Integer
        Dim ptrMesh3 As Integer
        Dim NbPtsTexCoord, ptrTexCoord, x As Integer
        Dim C As Integer
        Dim Jdebut As Integer
        If Gl_JMax_TreeDX < 1 Then
            FlErr = 12
            Exit Sub
        End If

        '************** creation du fichier
        Dim FileOutsx As Integer
        FileOutsx = FreeFile()
        FileOpen(FileOutsx, FileOut, OpenMode.Output)

        For i = 0 To Gl_JMax_TreeDX
            If i = 0 Then
                StrWork = Gl_TreeDX(i).Nom
                PrintLine(FileOutsx, StrWork)
                GoTo FinTraite
            End If
            Select Case Gl_TreeDX(i).PtrMotsReserves
                Case 1 'Ref
                    ' A reference line has no keyword, only "{" followed by the stored name. Its
                    ' closing brace comes from RuptureLevelDX.
                    StrWork = Space(Gl_TreeDX(i).Level * 2)
                    StrWork = StrWork & "{" & Gl_ChainesDX(Gl_TreeDX(i).PtrDeb)
                    PrintLine(FileOutsx, StrWork)
                    RuptureLevelDX(FileOutsx, i)
                    GoTo FinTraite
                Case 2  'dxHeader
                    strFinal = Gl_MotsReserves(Gl_TreeDX(i).PtrMotsReserves).MotCle
                    StrWork = Space(Gl_TreeDX(i).Level * 2) & strFinal & " "
                    StrWork = StrWork & "{" & Gl_ChainesDX(Gl_TreeDX(i).PtrDeb)
                    ' The header closes its own brace on the same line when no child follows. It
                    ' does not go through RuptureLevelDX.
                    If i <> Gl_JMax_TreeDX Then
                        If Gl_TreeDX(i + 1).Level <= Gl_TreeDX(i).Level Then StrWork = StrWork & " }"
                    End If
                    PrintLine(FileOutsx, StrWork)
                    GoTo FinTraite
                Case 3 'template
                    GoTo FinTraite
                Case 4 'Material
                    strFinal = Gl_MotsReserves(Gl_TreeDX(i).PtrMotsReserves).MotCle
                    StrWork = Space(Gl_TreeDX(i).Level * 2) & strFinal & " "
                    If Gl_TreeDX(i).Nom <> "" Then
                        StrWork = StrWork & Gl_TreeDX(i).Nom & " "
                    End If
                    StrWork = StrWork & "{"
                    PrintLine(FileOutsx, StrWork)
                    ' Reads the eleven values DecodeDX_Material stored, in the same order. The
                    ' separators here are always ",", whichever file type was read.
                    Jdebut = Gl_TreeDX(i).PtrDeb
                    StrWork = Space(Gl_TreeDX(i).Level * 2 + 2)
                    For x = Jdebut To Jdebut + 2
                        strFinal = FmtDbleDX(Gl_DBlesDX(x))
                        StrWork = StrWork & " " & strFinal & ","
                    Next x
                    Jdebut = Jdebut + 3
                    StritemDepart = FmtDbleDX(Gl_DBlesDX(Jdebut))
                    StrWork = StrWork & " " & StritemDepart & ";"
                    StrWork = StrWork & ";" ' reference specification
                    PrintLine(FileOutsx, StrWork)
                    Jdebut = Jdebut + 1
                    strFinal = FmtDbleDX(Gl_DBlesDX(Jdebut)) 'specular power
                    StrWork = Space(Gl_TreeDX(i).Level * 2 + 2) & strFinal & ";"
                    PrintLine(FileOutsx, StrWork)
                    Jdebut = Jdebut + 1
                    StrWork = Space(Gl_TreeDX(i).Level * 2 + 2) 'Specular
                    For x = Jdebut To Jdebut + 1
                        strFinal = FmtDbleDX(Gl_DBlesDX(x))
                        StrWork = StrWork & " " & strFinal & ","
                    Next x
                    Jdebut = Jdebut + 2
                    strFinal = FmtDbleDX(Gl_DBlesDX(Jdebut))
                    StrWork = StrWork & " " & strFinal & ";"
                    StrWork = StrWork & ";" ' reference specification
                    PrintLine(FileOutsx, StrWork)
                    Jdebut = Jdebut + 1
                    StrWork = Space(Gl_TreeDX(i).Level * 2 + 2) 'Emmisive
                    For x = Jdebut To Jdebut + 1
                        strFinal = FmtDbleDX(Gl_DBlesDX(x))
                        StrWork = StrWork & " " & strFinal & ","
                    Next x
                    Jdebut = Jdebut + 2
                    strFinal = FmtDbleDX(Gl_DBlesDX(Jdebut))
                    StrWork = StrWork & " " & strFinal & ";"
                    StrWork = StrWork & ";" ' reference specification
                    PrintLine(FileOutsx, StrWork)
                    RuptureLevelDX(FileOutsx, i)
                    GoTo FinTraite
                Case 5  'texturefilename
                    strFinal = Gl_MotsReserves(Gl_TreeDX(i).PtrMotsReserves).MotCle
                    StrWork = Space(Gl_TreeDX(i).Level * 2) & strFinal & " "
                    If Gl_TreeDX(i).Nom <> "" Then
                        StrWork = StrWork & Gl_TreeDX(i).Nom & " "
                    End If
                    StrWork = StrWork & "{"
                    PrintLine(FileOutsx, StrWork)
                    StrWork = Space(Gl_TreeDX(i).Level * 2 + 2) & Gl_ChainesDX(Gl_TreeDX(i).PtrDeb) & ";"
                    PrintLine(FileOutsx, StrWork)
                    RuptureLevelDX(FileOutsx, i)
                    GoTo FinTraite
                Case 6 'Frame
                    strFinal = Gl_MotsReserves(Gl_TreeDX(i).PtrMotsReserves).MotCle
                    StrWork = Space(Gl_TreeDX(i).Level * 2) & strFinal & " "
                    If Gl_TreeDX(i).Nom <> "" Then
                        StrWork = StrWork & Gl_TreeDX(i).Nom & " "
                    End If
                    StrWork = StrWork & "{"
                    PrintLine(FileOutsx, StrWork)
                    RuptureLevelDX(FileOutsx, i)
                    GoTo FinTraite
                Case 7 'FrameTransformMatrix
                    strFinal = Gl_MotsReserves(Gl_TreeDX(i).PtrMotsReserves).MotCle
                    StrWork = Space(Gl_TreeDX(i).Level * 2) & strFinal & " "
                    If Gl_TreeDX(i).Nom <> "" Then
                        StrWork = StrWork & Gl_TreeDX(i).Nom & " "
                    End If
                    StrWork = StrWork & "{"
                    PrintLine(FileOutsx, StrWork)
                    ' Writes four lines of four values, and the sixteenth ends with ";;" as
                    ' DecodeDX_FrameTransformMatrix expects.
                    Jdebut = Gl_TreeDX(i).PtrDeb
                    For C = 1 To 4
                        StrWork = Space(Gl_TreeDX(i).Level * 2 + 2)
                        For w = 1 To 4
                            StrWork = StrWork & " " & FmtDbleDX(Gl_DBlesDX(Jdebut))
                            Jdebut = Jdebut + 1
                            If C = 4 And w = 4 Then
                                StrWork = StrWork & ";;"
                            Else
                                StrWork = StrWork & ","
                            End If
                        Next w
                        PrintLine(FileOutsx, StrWork)
                    Next C
                    RuptureLevelDX(FileOutsx, i)
                    GoTo FinTraite
                Case 8  ' Simple Mesh with FaceNormals declaration data Mesh.. ....;; ... ... ,
                    strFinal = Gl_MotsReserves(Gl_TreeDX(i).PtrMotsReserves).MotCle
                    StrWork = Space(Gl_TreeDX(i).Level * 2) & strFinal & " "
                    If Gl_TreeDX(i).Nom <> "" Then
                        StrWork = StrWork & Gl_TreeDX(i).Nom & " "
                    End If
                    StrWork = StrWork & "{"
                    PrintLine(FileOutsx, StrWork)
                    NbPtsMesh1 = Gl_PtrMeshSurfDX(Gl_TreeDX(i).PtrDeb).NbPtsMesh '/// PtsMesh
                    NbSurfMeshin1 = Gl_PtrMeshSurfDX(Gl_TreeDX(i).PtrDeb).NbSurf
                    ptrMesh1 = Gl_PtrMeshSurfDX(Gl_TreeDX(i).PtrDeb).ptrMesh
                    ptrsurf1 = Gl_PtrMeshSurfDX(Gl_TreeDX(i).PtrDeb).ptrSurf
                    StrWork = Space(Gl_TreeDX(i).Level * 2 + 2) & FmtIntDX(NbPtsMesh1) & ";"
                    PrintLine(FileOutsx, StrWork)
                    For x = 1 To NbPtsMesh1
                        StrWork = Space(Gl_TreeDX(i).Level * 2 + 2)
                        ' Vertices are written as X; Z; Y, so Y and Z swap places relative to the
                        ' input, and X keeps the sign flip made when reading.
                        StrWork = StrWork & " " & FmtDbleDX(Gl_MeshDX(ptrMesh1).X) & "; " & FmtDbleDX(Gl_MeshDX(ptrMesh1).Z) & "; " & FmtDbleDX(Gl_MeshDX(ptrMesh1).Y) & ";"
                        If x = NbPtsMesh1 Then
                            StrWork = StrWork & ";"
                        Else
                            StrWork = StrWork & ","
                        End If
                        PrintLine(FileOutsx, StrWork)
                        ptrMesh1 = ptrMesh1 + 1
                    Next x
                    '**** POINTEUR SURFACE DU MESHDX
                    StrWork = Space(Gl_TreeDX(i).Level * 2 + 2) & FmtIntDX(NbSurfMeshin1) & ";"
                    PrintLine(FileOutsx, StrWork)
                    ' Walks the Gl_SurfDX layout DecodeDX_Mesh wrote, a count entry followed by
                    ' that many indexes, so ptrsurf1 moves on by count + 1 per face. Entries 3, 0,
                    ' 1, 2 give "3; 0, 1, 2;" followed by "," or, for the last face, ";".
                    For x = 1 To NbSurfMeshin1
                        NbSurfMeshin11 = Gl_SurfDX(ptrsurf1).Nb_ptr
                        StrWork = Space(Gl_TreeDX(i).Level * 2 + 2)
                        StrWork = StrWork & FmtIntDX(NbSurfMeshin11) & ";"
                        ptrsurf1 = ptrsurf1 + 1
                        For z = 1 To NbSurfMeshin11
                            StrWork = StrWork & " " & FmtIntDX(Gl_SurfDX(ptrsurf1).Nb_ptr)
                            ptrsurf1 = ptrsurf1 + 1
                            If z = NbSurfMeshin11 Then
                                StrWork = StrWork & ";"
                            Else
                                StrWork = StrWork & ","
                            End If
                        Next z
                        If x = NbSurfMeshin1 Then
                            StrWork = StrWork & ";"
                        Else
                            StrWork = StrWork & ","
                        End If
                        PrintLine(FileOutsx, StrWork)
                    Next x
                    RuptureLevelDX(FileOutsx, i)
                    GoTo FinTraite
                Case 9  ' Mesh with Vertex declaration and FaceNormals declaration Mesh.. ....;; ... ... ;;MeshNormals ...... ;; ......;
                    strFinal = Gl_MotsReserves(Gl_TreeDX(i).PtrMotsReserves).MotCle
                    StrWork = Space(Gl_TreeDX(i).Level * 2) & strFinal & " "
                    If Gl_TreeDX(i).Nom <> "" Then
                        StrWork = StrWork & Gl_TreeDX(i).Nom & " "
                    End If
                    StrWork = StrWork & "{"
                    PrintLine(FileOutsx, StrWork)
                    NbPtsMesh2 = Gl_PtrMeshSurfDX(Gl_TreeDX(i).PtrDeb).NbPtsMesh '/// PtsMesh
                    NbSurfMeshin2 = Gl_PtrMeshSurfDX(Gl_TreeDX(i).PtrDeb).NbSurf
                    ptrMesh2 = Gl_PtrMeshSurfDX(Gl_TreeDX(i).PtrDeb).ptrMesh
                    ptrsurf2 = Gl_PtrMeshSurfDX(Gl_TreeDX(i).PtrDeb).ptrSurf
                    '*** Points des Vertex
                    StrWork = Space(Gl_TreeDX(i).Level * 2 + 2) & FmtIntDX(NbPtsMesh2) & ";"
                    PrintLine(FileOutsx, StrWork)
                    For x = 1 To NbPtsMesh2
                        StrWork = Space(Gl_TreeDX(i).Level * 2 + 2)
                        StrWork = StrWork & " " & FmtDbleDX(Gl_MeshDX(ptrMesh2).X) & "; " & FmtDbleDX(Gl_MeshDX(ptrMesh2).Z) & "; " & FmtDbleDX(Gl_MeshDX(ptrMesh2).Y) & ";"
                        If x = NbPtsMesh2 Then
                            StrWork = StrWork & ";"
                        Else
                            StrWork = StrWork & ","
                        End If
                        PrintLine(FileOutsx, StrWork)
                        ptrMesh2 = ptrMesh2 + 1
                    Next x
                    '**** POINTEUR SURFACE DU MESHDX
                    StrWork = Space(Gl_TreeDX(i).Level * 2 + 2) & FmtIntDX(NbSurfMeshin2) & ";"
                    PrintLine(FileOutsx, StrWork)
                    For x = 1 To NbSurfMeshin2
                        NbSurfMeshin21 = Gl_SurfDX(ptrsurf2).Nb_ptr
                        StrWork = Space(Gl_TreeDX(i).Level * 2 + 2)
                        '*** Normales
                        StrWork = StrWork & FmtIntDX(NbSurfMeshin21) & ";"
                        ptrsurf2 = ptrsurf2 + 1
                        For z = 1 To NbSurfMeshin21
                            StrWork = StrWork & " " & FmtIntDX(Gl_SurfDX(ptrsurf2).Nb_ptr)
                            ptrsurf2 = ptrsurf2 + 1
                            If z = NbSurfMeshin21 Then
                                StrWork = StrWork & ";"
                            Else
                                StrWork = StrWork & ","
                            End If
                        Next z
                        If x = NbSurfMeshin2 Then
                            StrWork = StrWork & ";"
                        Else
                            StrWork = StrWork & ","
                        End If
                        PrintLine(FileOutsx, StrWork)
                    Next x
                    RuptureLevelDX(FileOutsx, i)
                    GoTo FinTraite

                Case 10 'TextureCoords
                    strFinal = Gl_MotsReserves(Gl_TreeDX(i).PtrMotsReserves).MotCle
                    StrWork = Space(Gl_TreeDX(i).Level * 2) & strFinal & " "
                    If Gl_TreeDX(i).Nom <> "" Then
                        StrWork = StrWork & Gl_TreeDX(i).Nom & " "
                    End If
                    StrWork = StrWork & "{"
                    PrintLine(FileOutsx, StrWork)
                    ' Here ptrMesh points into Gl_TexCoordDX, as DecodeDX_MeshTextureCoords set
                    ' it.
                    NbPtsTexCoord = Gl_PtrMeshSurfDX(Gl_TreeDX(i).PtrDeb).NbPtsMesh '/// PtsMesh
                    ptrTexCoord = Gl_PtrMeshSurfDX(Gl_TreeDX(i).PtrDeb).ptrMesh
                    StrWork = Space(Gl_TreeDX(i).Level * 2 + 2) & FmtIntDX(NbPtsTexCoord) & ";"
                    PrintLine(FileOutsx, StrWork)
                    For x = 1 To NbPtsTexCoord
                        StrWork = Space(Gl_TreeDX(i).Level * 2 + 2)
                        StrWork = StrWork & " " & FmtDbleDX(Gl_TexCoordDX(ptrTexCoord).X) & "; " & FmtDbleDX(Gl_TexCoordDX(ptrTexCoord).Y) & ";"
                        If x = NbPtsTexCoord Then
                            StrWork = StrWork & ";"
                        Else
                            StrWork = StrWork & ","
                        End If
                        PrintLine(FileOutsx, StrWork)
                        ptrTexCoord = ptrTexCoord + 1
                    Next x
                    RuptureLevelDX(FileOutsx, i)
                    GoTo FinTraite

                Case 11 'MeshMaterialList
                    strFinal = Gl_MotsReserves(Gl_TreeDX(i).PtrMotsReserves).MotCle
                    StrWork = Space(Gl_TreeDX(i).Level * 2) & strFinal & " "
                    If Gl_TreeDX(i).Nom <> "" Then
                        StrWork = StrWork & Gl_TreeDX(i).Nom & " "
                    End If
                    StrWork = StrWork & "{"
                    PrintLine(FileOutsx, StrWork)
                    ' For this kind NbPtsMesh holds the material count and ptrSurf indexes
                    ' Gl_ShortDX. One index is written per line.
                    NbPtsMesh3 = Gl_PtrMeshSurfDX(Gl_TreeDX(i).PtrDeb).NbPtsMesh '/// nb materiaux
                    NbSurfMeshin3 = Gl_PtrMeshSurfDX(Gl_TreeDX(i).PtrDeb).NbSurf
                    ptrMesh3 = Gl_PtrMeshSurfDX(Gl_TreeDX(i).PtrDeb).ptrSurf
                    StrWork = Space(Gl_TreeDX(i).Level * 2 + 2) & FmtIntDX(NbPtsMesh3) & ";"
                    PrintLine(FileOutsx, StrWork)
                    StrWork = Space(Gl_TreeDX(i).Level * 2 + 2) & FmtIntDX(NbSurfMeshin3) & ";"
                    PrintLine(FileOutsx, StrWork)
                    For x = 1 To NbSurfMeshin3
                        StrWork = Space(Gl_TreeDX(i).Level * 2 + 2) & FmtIntDX(Gl_ShortDX(ptrMesh3))
                        If x = NbSurfMeshin3 Then
                            StrWork = StrWork & ";"
                        Else
                            StrWork = StrWork & ","
                        End If
                        PrintLine(FileOutsx, StrWork)
                        ptrMesh3 = ptrMesh3 + 1
                    Next x
                    RuptureLevelDX(FileOutsx, i)
                    GoTo FinTraite
            End Select

FinTraite:

        Next

        ' Closes every level still open after the last node. With the last node at level 3, three
        ' lines are written, indented 4, 2 and 0 spaces. RuptureLevelDX writes nothing for the
        ' last node, so these are its only closing braces.
        For i = Gl_TreeDX(Gl_JMax_TreeDX).Level - 1 To 0 Step -1
            StrWork = Space(i * 2) & "}"
            PrintLine(FileOutsx, StrWork)
        Next

        FileClose(FileOutsx)
    End Sub

    ''' <summary>
    ''' After node JTree, writes one "}" per level being left. When the next node is deeper nothing
    ''' is written, because its children follow. Otherwise it writes level(JTree) - level(next) + 1
    ''' lines, all indented at the current depth plus one space: level 3 followed by level 2 gives
    ''' two lines, closing the node and its parent.
    ''' </summary>
    Sub RuptureLevelDX(ByRef NbFic As Integer, ByVal JTree As Integer)
        ' NbFic = ndf de fichier de sortie
        ' JTree = indice de tree sur lequel on est
        Dim StrOut, StrWork As String
        Dim i As Integer
        If Not (JTree = Gl_JMax_TreeDX) Then
            If Gl_TreeDX(JTree + 1).Level > Gl_TreeDX(JTree).Level Then Exit Sub
            For i = Gl_TreeDX(JTree).Level To Gl_TreeDX(JTree + 1).Level Step -1
                StrWork = Space(Gl_TreeDX(JTree).Level * 2)
                StrOut = StrWork & " }"
                PrintLine(NbFic, StrOut)
            Next
        End If
    End Sub

    ''' <summary>
    ''' Writes fixed-point text with at least one and at most six decimals, with "," changed to ".":
    ''' 2 gives "2.0" and 0.1234567 gives "0.123457".
    ''' </summary>
    Function FmtDbleDX(ByVal DbleIn As Double) As String
        Dim StrOut As String
        Dim StrTmp As String
        StrTmp = Trim(Format(DbleIn, "########0.0#####"))
        StrOut = StrTmp.Replace(",", ".")
        FmtDbleDX = StrOut
    End Function

    ''' <summary>
    ''' Writes whole-number text without group separators. Negative values keep their sign.
    ''' </summary>
    Function FmtIntDX(ByVal IntIn As Integer) As String
        Dim StrOut As String
        Dim StrTmp As String
        StrTmp = Trim(Format(IntIn, "########0"))
        StrOut = StrTmp.Replace(",", ".")
        FmtIntDX = StrOut
    End Function

    ''' <summary>
    ''' For each Mesh node (kind 8) it makes a Gl_ObjetsDX record named after the mesh and its
    ''' enclosing node. It keeps as outline the face edges that no other face has in the reverse
    ''' direction. Edges are projected on X and Y, Y is negated, and an edge whose ends share X and
    ''' Y is dropped. The edges of one object sit together in Gl_CotesDX from PtrContour, which
    ''' MajTbSegAffObj1DX relies on.
    ''' </summary>
    Sub CreatContourObjetsDX()
        Dim i, j, NbCotesmeshDX, ptrMeshDX, ptrsurfDX, NbjsSurfDX, NbsurfDX, NbPtsMeshDX, j1 As Integer
        Dim x1, y1, x2, y2 As Double
        Gl_JAlloc_ObjetsDX = 100
        ReDim Gl_ObjetsDX(Gl_JAlloc_ObjetsDX)
        Gl_Jmax_ObjetsDX = -1
        Gl_JAlloc_CotesDX = 20000
        ReDim Gl_CotesDX(Gl_JAlloc_CotesDX)
        Gl_Jmax_CotesDX = -1

        ' recup du nb de coté par object
        For i = 0 To Gl_JMax_TreeDX
            If Not (Gl_TreeDX(i).PtrMotsReserves = 8) Then GoTo EndLoop
            NbPtsMeshDX = Gl_PtrMeshSurfDX(Gl_TreeDX(i).PtrDeb).NbPtsMesh           '/// PtsMesh
            NbsurfDX = Gl_PtrMeshSurfDX(Gl_TreeDX(i).PtrDeb).NbSurf
            ptrMeshDX = Gl_PtrMeshSurfDX(Gl_TreeDX(i).PtrDeb).ptrMesh
            ptrsurfDX = Gl_PtrMeshSurfDX(Gl_TreeDX(i).PtrDeb).ptrSurf
            VerifAllocObjetsDX()
            Gl_Jmax_ObjetsDX = Gl_Jmax_ObjetsDX + 1
            Gl_ObjetsDX(Gl_Jmax_ObjetsDX).NomMesh = Gl_TreeDX(i).Nom
            ' NomFrame gets the name of the enclosing node, whatever its kind. For a top-level
            ' mesh that node is 0, whose name is the header line.
            Gl_ObjetsDX(Gl_Jmax_ObjetsDX).NomFrame = Gl_TreeDX(Gl_TreeDX(i).Pere).Nom
            Gl_ObjetsDX(Gl_Jmax_ObjetsDX).NbCotes = 0
            Gl_ObjetsDX(Gl_Jmax_ObjetsDX).PtrContour = 0

            ' on va trier les cotes pour eliminer les internes et garder les frontieres
            Gl_JAlloc_wCoteDX = (NbsurfDX * 3) + 5000
            ReDim Gl_wCoteDX(Gl_JAlloc_wCoteDX)
            Gl_Jmax_wCoteDX = -1
            For j = 1 To NbsurfDX
                NbjsSurfDX = Gl_SurfDX(ptrsurfDX).Nb_ptr    '/// nb points of a containt
                ptrsurfDX = ptrsurfDX + 1
                ' NbCotesmeshDX holds the face's first vertex index and is used to close the
                ' polygon: face 0, 1, 2 gives edges (0,1), (1,2) and (2,0).
                NbCotesmeshDX = Gl_SurfDX(ptrsurfDX).Nb_ptr
                ' chaque segment est compare a tt les autres.
                For j1 = 1 To NbjsSurfDX   ' Nb_PtsSurface
                    'Numfacettes (longueur de facettes) + les memes en pointeur sur MeshDX
                    Dim ptr1Pt, ptr2Pt As Integer
                    ptr1Pt = Gl_SurfDX(ptrsurfDX).Nb_ptr
                    If j1 = NbjsSurfDX Then
                        ptr2Pt = NbCotesmeshDX
                    Else
                        ptr2Pt = Gl_SurfDX(ptrsurfDX + 1).Nb_ptr
                    End If
                    Verif_Maj_PreswCoteDX(ptr1Pt, ptr2Pt)
                    ptrsurfDX = ptrsurfDX + 1
                Next j1
            Next j

            ' le contour c'est les cotes non partagés entre 2 plages. tant qu'il revient
            ' un plus de 1 fois, ce n'est pas un cote definitif
            Dim FlagFirst, FlagAllCommun As Boolean
            FlagFirst = False
            FlagAllCommun = True
            Dim k1 As Integer
            ' If every edge is shared, or there are none, FlagAllCommun stays True and all edges
            ' are kept rather than none.
            For k1 = 0 To Gl_Jmax_wCoteDX
                If Not Gl_wCoteDX(k1).blCommun Then
                    FlagAllCommun = False
                    Exit For
                End If
            Next

            For k1 = 0 To Gl_Jmax_wCoteDX
                If (FlagAllCommun = False) And Gl_wCoteDX(k1).blCommun Then GoTo NextCoteDX
                Dim k2 As Integer
                ' Indexes are relative to the mesh's first vertex, so ptrMeshDX is added to reach
                ' the Gl_MeshDX entry.
                k2 = ptrMeshDX + Gl_wCoteDX(k1).ptr1Pt
                x1 = Gl_MeshDX(k2).X
                y1 = Gl_MeshDX(k2).Y
                k2 = ptrMeshDX + Gl_wCoteDX(k1).ptr2Pt
                x2 = Gl_MeshDX(k2).X
                y2 = Gl_MeshDX(k2).Y
                ' Comparing only X and Y drops edges that reduce to a point in the flat view, such
                ' as edges running along Z.
                If (x1 = x2) And (y1 = y2) Then GoTo NextCoteDX


                ' Ici on a un contour unique. on l'affecte a un objet
                PVerifAllocCotesDX()
                Gl_Jmax_CotesDX = Gl_Jmax_CotesDX + 1
                ' PtrContour is set at the first kept edge only. A mesh with none keeps PtrContour
                ' 0 and NbCotes 0.
                If FlagFirst = False Then
                    Gl_ObjetsDX(Gl_Jmax_ObjetsDX).PtrContour = Gl_Jmax_CotesDX
                    FlagFirst = True
                End If
                Gl_ObjetsDX(Gl_Jmax_ObjetsDX).NbCotes = Gl_ObjetsDX(Gl_Jmax_ObjetsDX).NbCotes + 1
                Gl_CotesDX(Gl_Jmax_CotesDX).X1 = x1
                Gl_CotesDX(Gl_Jmax_CotesDX).Y1 = -y1
                Gl_CotesDX(Gl_Jmax_CotesDX).X2 = x2
                Gl_CotesDX(Gl_Jmax_CotesDX).Y2 = -y2
NextCoteDX:
            Next
EndLoop:
        Next i
        ' Only the per-mesh work list is released here. Gl_ObjetsDX and Gl_CotesDX stay for
        ' MajTbSegAffObj1DX.
        Erase Gl_wCoteDX 'Clear les contours non utilise dans Gl_wCoteDX. 021216
    End Sub

    ' **************  Redimensionnement du tableau Temp des mesh pour le controle de surface 
    Sub VerifAllocwCoteDX()
        ' Called only once the list has entries. The first append relies on the size set in
        ' CreatContourObjetsDX.
        If Gl_Jmax_wCoteDX <> Gl_JAlloc_wCoteDX Then Exit Sub
        Gl_JAlloc_wCoteDX = Gl_JAlloc_wCoteDX + 10000
        ReDim Preserve Gl_wCoteDX(Gl_JAlloc_wCoteDX)
    End Sub

    Sub VerifAllocObjetsDX()
        If Gl_Jmax_ObjetsDX <> Gl_JAlloc_ObjetsDX Then Exit Sub
        Gl_JAlloc_ObjetsDX = Gl_JAlloc_ObjetsDX + 100
        ReDim Preserve Gl_ObjetsDX(Gl_JAlloc_ObjetsDX)
    End Sub

    Sub PVerifAllocCotesDX()
        If Gl_Jmax_CotesDX <> Gl_JAlloc_CotesDX Then Exit Sub
        Gl_JAlloc_CotesDX = Gl_JAlloc_CotesDX + 10000
        ReDim Preserve Gl_CotesDX(Gl_JAlloc_CotesDX)
    End Sub

    ''' <summary>
    ''' Looks backward for the same edge stored in reverse (b, a). If found, that entry is marked
    ''' shared and nothing is added; otherwise (a, b) is appended as not shared. Faces with the same
    ''' winding meet on an edge in opposite directions, so inner edges end marked and border edges
    ''' do not. An edge repeated in the same direction is stored twice, both unmarked. Each call
    ''' scans all earlier edges, so the time taken grows with the square of the edge count.
    ''' </summary>
    Sub Verif_Maj_PreswCoteDX(ByRef ptrPt1 As Integer, ByRef ptrPt2 As Integer)
        Dim i As Integer
        If Not Gl_Jmax_wCoteDX = -1 Then
            For i = Gl_Jmax_wCoteDX To 0 Step -1
                If (Gl_wCoteDX(i).ptr2Pt = ptrPt1) And (Gl_wCoteDX(i).ptr1Pt = ptrPt2) Then
                    Gl_wCoteDX(i).blCommun = True
                    Exit Sub
                End If
            Next i
            VerifAllocwCoteDX()
        End If
        Gl_Jmax_wCoteDX = Gl_Jmax_wCoteDX + 1
        Gl_wCoteDX(Gl_Jmax_wCoteDX).blCommun = False
        Gl_wCoteDX(Gl_Jmax_wCoteDX).ptr1Pt = ptrPt1
        Gl_wCoteDX(Gl_Jmax_wCoteDX).ptr2Pt = ptrPt2
    End Sub

    '***** Mise a jour de la table de segments a un objet
    Sub MajTbSegAffObj1DX()
        ' Appends every outline edge of every object to Sais_TbSegAffObj and adds one to
        ' PtrFinTbSegAffObj1 of the current Sais_TbObj1 entry per edge. It then stores the
        ' bounding box of all edge ends in that entry, and Gl_DxTotCotes ends as the edge count.
        ' It must follow CreatContourObjetsDX, and it releases Gl_ObjetsDX and Gl_CotesDX when
        ' done. With no edges the box keeps its start values, min 9999999999 and max -9999999999.
        Dim i, i1, TotCoteInObjet, ptrContour As Integer
        Gl_DxXMin = 9999999999.0
        Gl_DxYMin = 9999999999.0
        Gl_DxXMax = -9999999999.0
        Gl_DxYMax = -9999999999.0
        Gl_DxTotCotes = 0
        For i1 = 0 To Gl_Jmax_ObjetsDX
            ptrContour = Gl_ObjetsDX(i1).PtrContour
            TotCoteInObjet = Gl_ObjetsDX(i1).NbCotes
            For i = 1 To Gl_ObjetsDX(i1).NbCotes

                Sais_TbObj1(Sais_Jmax_TbObj1).PtrFinTbSegAffObj1 = Sais_TbObj1(Sais_Jmax_TbObj1).PtrFinTbSegAffObj1 + 1
                Sais_Redim_TbSegAffObj()
                Sais_Jmax_TbSegAffObj = Sais_Jmax_TbSegAffObj + 1
                Sais_TbSegAffObj(Sais_Jmax_TbSegAffObj).X1 = Gl_CotesDX(ptrContour).X1
                Sais_TbSegAffObj(Sais_Jmax_TbSegAffObj).Y1 = Gl_CotesDX(ptrContour).Y1
                Sais_TbSegAffObj(Sais_Jmax_TbSegAffObj).X2 = Gl_CotesDX(ptrContour).X2
                Sais_TbSegAffObj(Sais_Jmax_TbSegAffObj).Y2 = Gl_CotesDX(ptrContour).Y2
                'Pour calculer le Min et le Max de la taille du mesh
                If Gl_CotesDX(ptrContour).X1 < Gl_DxXMin Then
                    Gl_DxXMin = Gl_CotesDX(ptrContour).X1
                End If
                If Gl_CotesDX(ptrContour).X1 > Gl_DxXMax Then
                    Gl_DxXMax = Gl_CotesDX(ptrContour).X1
                End If
                If Gl_CotesDX(ptrContour).X2 < Gl_DxXMin Then
                    Gl_DxXMin = Gl_CotesDX(ptrContour).X2
                End If
                If Gl_CotesDX(ptrContour).X2 > Gl_DxXMax Then
                    Gl_DxXMax = Gl_CotesDX(ptrContour).X2
                End If
                If Gl_CotesDX(ptrContour).Y1 < Gl_DxYMin Then
                    Gl_DxYMin = Gl_CotesDX(ptrContour).Y1
                End If
                If Gl_CotesDX(ptrContour).Y1 > Gl_DxYMax Then
                    Gl_DxYMax = Gl_CotesDX(ptrContour).Y1
                End If
                If Gl_CotesDX(ptrContour).Y2 < Gl_DxYMin Then
                    Gl_DxYMin = Gl_CotesDX(ptrContour).Y2
                End If
                If Gl_CotesDX(ptrContour).Y2 > Gl_DxYMax Then
                    Gl_DxYMax = Gl_CotesDX(ptrContour).Y2
                End If
                ptrContour = ptrContour + 1
                Gl_DxTotCotes = Gl_DxTotCotes + 1
            Next i
        Next i1
        Sais_TbObj1(Sais_Jmax_TbObj1).Xmin1 = Gl_DxXMin
        Sais_TbObj1(Sais_Jmax_TbObj1).Ymin1 = Gl_DxYMin
        Sais_TbObj1(Sais_Jmax_TbObj1).Xmax1 = Gl_DxXMax
        Sais_TbObj1(Sais_Jmax_TbObj1).Ymax1 = Gl_DxYMax
        Erase Gl_ObjetsDX 'Clear les contours non utilise dans Gl_ObjetsDX. 021216
        Erase Gl_CotesDX 'Clear les contours non utilise dans Gl_CotesDX. 021216
    End Sub

    ''' <summary>
    ''' Returns in xx, yy and zz the extent along X, Y and Z of all vertices of Mesh nodes (kind 8).
    ''' It uses the stored values, with X sign-flipped. Normals (kind 9) share Gl_MeshDX but are not
    ''' included. With no Mesh node each extent comes out as 19999999999998, the distance between
    ''' the two start values.
    ''' </summary>
    Sub Calc_Aff_dim_objet(ByRef xx As Double, ByRef yy As Double, ByRef zz As Double)
        ' l'object constrution tells to bdd Gl_TreeDX
        Dim ptri, NbPtsMeshDX, ptrMeshDX, j As Integer
        Dim Xmax, Ymax, Zmax As Double
        Dim Xmin, Ymin, Zmin As Double
        Dim xy, xy2 As Double
        Xmax = -9999999999999.0
        Ymax = -9999999999999.0
        Zmax = -9999999999999.0
        Xmin = 9999999999999.0
        Ymin = 9999999999999.0
        Zmin = 9999999999999.0
        Dim z As Double

        For ptri = 0 To Gl_JMax_TreeDX
            If ptri = 0 Then GoTo Label1
            Select Case Gl_TreeDX(ptri).PtrMotsReserves
                Case 8  ' Simple Mesh with FaceNormals declaration data Mesh.. ....;; ... ... ,
                    NbPtsMeshDX = Gl_PtrMeshSurfDX(Gl_TreeDX(ptri).PtrDeb).NbPtsMesh
                    ptrMeshDX = Gl_PtrMeshSurfDX(Gl_TreeDX(ptri).PtrDeb).ptrMesh
                    For j = 1 To NbPtsMeshDX
                        xy = Gl_MeshDX(ptrMeshDX).X
                        xy2 = Gl_MeshDX(ptrMeshDX).Y
                        z = Gl_MeshDX(ptrMeshDX).Z
                        If xy < Xmin Then
                            Xmin = xy
                        End If
                        If xy > Xmax Then
                            Xmax = xy
                        End If
                        If xy2 < Ymin Then
                            Ymin = xy2
                        End If
                        If xy2 > Ymax Then
                            Ymax = xy2
                        End If
                        If z < Zmin Then
                            Zmin = z
                        End If
                        If z > Zmax Then
                            Zmax = z
                        End If
                        ptrMeshDX = ptrMeshDX + 1
                    Next j
                Case Else
            End Select
Label1:
        Next ptri
        xx = Math.Abs(Xmax - Xmin)
        yy = Math.Abs(Ymax - Ymin)
        zz = Math.Abs(Zmax - Zmin)
    End Sub

    ''' <summary>
    ''' Releases the eight tables that AllocTTesTablesDX creates; the JMax and JAlloc counters keep
    ''' their values. XConvDX, which calls AllocTTesTablesDX, must run again before any reader uses
    ''' the tables. Gl_ObjetsDX and Gl_CotesDX are not touched here.
    ''' </summary>
    Sub Deallocate_TablesDX()
        Erase Gl_TreeDX
        Erase Gl_ChainesDX
        Erase Gl_DBlesDX
        Erase Gl_PtrMeshSurfDX
        Erase Gl_MeshDX
        Erase Gl_SurfDX
        Erase Gl_TexCoordDX
        Erase Gl_ShortDX
    End Sub

End Module
