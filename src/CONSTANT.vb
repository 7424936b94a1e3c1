Imports System.Drawing
Imports System.Drawing.Drawing2D


Module CONSTANT

    ' Constante
    Public Const NORMAL_PRIORITY_CLASS = &H20&
    ''' <summary>
    ''' -1 widens to 0xFFFFFFFF, the Win32 INFINITE wait, when passed as a 32-bit value.
    ''' </summary>
    Public Const INFINITE As Short = -1
    ''' <summary>
    ''' This literal is a negative Integer in VB.NET, which fits the Int32 HKey parameters below.
    ''' </summary>
    Public Const HKEY_LOCAL_MACHINE = &H80000002
    Public Const KEY_ALL_ACCESS = &H3F
    ''' <summary>
    ''' Registry calls return 0 on success and a Win32 error code otherwise.
    ''' </summary>
    Public Const ERROR_SUCCESS As Short = 0

    'Constante Fillmode : La zone remplie d'une couleur dans un graphique est toujours une zone continue. Dans le cas où cette zone (que l'on nomme souvent ''polygone'') passe plusieurs fois par le même point, FillMode décide de quelle manière remplir de manière différencié deux zones qui ont été formées par le même polygone.
    'Mode Alternate ( 1 ) : On remplit alternativement chaque zone. Si un polygone par exemple coupe l'axe horizontal en 4 points, cela forme alors deux zones. En mode Alternate les zones seront remplies en alternance (une sur deux).
    ' Mode Winding ( 2 ) : Le remplissage se fait sans tenir compte de la zone formée par le croisement du polygone. On remplit donc, toujours en prenant l'exemple précédant, toutes les zones, indépendamment les unes des autre. Le premier des deux modes ne semble donc pas très esthétique, mais le mode FillMode est principalement ressenti lorsque des courbes (arcs) sont utilisés : en effet le choix de la valeur de ce mode entraîne l'inclusion ou non du centre de l'arc dans la zone (mode Alternate ou Winding respectivement) remplie lorsque la fonction FillRule est utilisée.
    Public Const ALTERNATE As Short = 1
    Public Const WINDING As Short = 2

    Public Const PS_Solid As Short = 0         ' le style du crayon

    ' Code de l'opération ROP utilisé par la fonction BitBlt pour spécifier l'ordre dans lequel les pixels de Source, les pixels de Destination et les pixels de Brosse sont combinés. 
    ' Les valeurs suivantes sont prédéfinies:
    Public Const SRCCOPY = &HCC0020 '   ( DWORD ) dest = source
    Public Const SRCINVERT = &H660046   '   ( DWORD ) dest = source XOR dest 
    Public Const SRCPAINT = &HEE0086    '   ( DWORD ) dest = source OR dest
    Public Const MERGECOPY = &HC000CA   '(DWORD) dest = (source AND pattern) 
    Public Const MERGEPaint = &HBB0226  '(DWORD) dest = (NOT source) OR dest   
    Public Const SRCAND = &H8800C6      '(DWORD) dest = source AND dest
    'Declaration Const Couleur Windows
    '  *** Windows Default Colours
    Public Const BLACK = &H0
    ''' <summary>
    ''' Win32 COLORREF values laid out 0x00BBGGRR, red in the low byte; read by Color.FromArgb they
    ''' come out with red and blue swapped and zero alpha.
    ''' </summary>
    Public Const Red = &HFF&            ' Windows Palette
    Public Const Green = &HFF00&        ' RGB($00,$FF,$00)
    Public Const YELLOW = &HFFFF&
    Public Const Blue = &HFF0000       ' Windows Palette - RGB($00,$00,$FF)
    Public Const MAGENTA = &HFF00FF
    Public Const CYAN = &HFFFF00
    Public Const WHITE = &HFFFFFF
    Public Const GRAY128 = &H808080
    Public Const GRAY160 = &HA0A0A0
    Public Const GRAYc0 = &HC0C0C0


    Public Declare Function RegCloseKey Lib "advapi32.dll" (ByVal HKey As Int32) As Int32

    Public Declare Function RegOpenKeyEx Lib "advapi32.dll" Alias "RegOpenKeyExA" (ByVal HKey As Int32, ByVal lpSubKey As String, ByVal ulOptions As Int32, ByVal samDesired As Int32, ByRef PhkResult As Int32) As Int32

    ''' <summary>
    ''' szData must already hold at least lpcbData characters; on return lpcbData holds the byte
    ''' count written.
    ''' </summary>
    Public Declare Function RegQueryValueEx Lib "advapi32" Alias "RegQueryValueExA" (ByVal HKey As Int32, ByVal lpValueName As String, ByVal lpReserved As Int32, ByRef lpType As Int32, ByVal szData As String, ByRef lpcbData As Int32) As Int32

    Public Const Cst_MinDble As Double = -9999999999999
    Public Const Cst_MaxDble As Double = 9999999999999

    ''' <summary>
    ''' Metres per degree of latitude.
    ''' </summary>
    Public Const Cst_Lat_1deg = 110946.258              ' Constante de la terre ?   
    ''' <summary>
    ''' 2π × 6378137 m / 360 = 111319.49 m, one degree of longitude on the WGS84 equator.
    ''' </summary>
    Public Const Cst_Lon_1Deg = 111319.491

    'CONSTANTES 
    Public Const Cst_Projet = "AptCndrX" 
    Public Const Cst_Aff_Projet = "AptCndrX V5.0.0"
    Public Const Cst_Aff_Date_Projet = "13/03/2010"

    ''' <summary>
    ''' Feet per metre.
    ''' </summary>
    Public Const Cst_feet = 3.28084
    ''' <summary>
    ''' Kilometres per nautical mile.
    ''' </summary>
    Public Const Cst_mile = 1.852
    Public Const Cst_Delta10 = 0.0000000000001

    ''' <summary>
    ''' These colours are not tied to the pens below; changing one leaves the matching pen's colour
    ''' as it was.
    ''' </summary>
    Public Base_ClrSais_Ln As Color = Color.White
    Public Base_ClrSais_CrbSel As Color = Color.Red

    Public Base_ClrSais_Cercle As Color = Color.Red

    ' Definition des couleurs point sur les plan
    Public PenBase_ClrSais_Ln As Pen = New Pen(Color.White, 1)
    Public PenBase_ClrSais_CrbSel As Pen = New Pen(Color.Red, 1)

    Public PenBase_ClrSais_Cercle As Pen = New Pen(Color.Red, 1)
    ''' <summary>
    ''' Nothing until assigned; GDI+ drawing calls throw on a Nothing pen.
    ''' </summary>
    Public PenBase_ClrSais_CrbNonSel As Pen

    Public PenObjet As Pen = New Pen(Color.White, 1)
    Public PenPiste As Pen = New Pen(Color.Chartreuse, 1)
    Public PenPlaneur As Pen = New Pen(Color.Fuchsia, 1)
    Public PenTextureSol As Pen = New Pen(Color.Blue, 1)
    Public PenPark As Pen = New Pen(Color.Gold, 1)
    Public PenLigne As Pen = New Pen(Color.PaleTurquoise, 1)
    Public PenForet As Pen = New Pen(Color.GreenYellow, 1)
    Public PenBase_Red As Pen = New Pen(Color.Red, 1)
    Public PenBase_Blue As Pen = New Pen(Color.Blue, 1)
    Public PenBase_White As Pen = New Pen(Color.White, 1)

    Public PenFields As Pen = New Pen(Color.Magenta, 1)
    Public PenConiferes As Pen = New Pen(Color.LightSeaGreen, 1)
    Public PenFeuillus As Pen = New Pen(Color.LightGreen, 1)
    Public PenThermal As Pen = New Pen(Color.LightGoldenrodYellow, 1)

    Public Enum TypeObjet As Byte
        E_Objet = 0
        E_Piste = 1
        E_Park = 2
        E_Ligne = 3
        E_Planeur = 4
        E_TextureSol = 5
        E_Foret = 6
    End Enum

    ' Flag values compared with the Short flags that the code sets to 1 and 0.
    Public Const EnServ As Short = 1
    Public Const DsActif As Short = 0

    ' Gl_TreeDX(i).PtrMotsReserves values, named by the data that each branch of Api_Sp.ObjectTables.vb copies.
    Public Enum STR_TE
        reference = 1
        frame = 1
        frametransformmatrix = 2
        cadre = 3
        matereau = 4
        textures = 5
        meshes = 6
        meshnormals = 7
        meshmaterialliste = 8
        matfacenormal = 9
        mattextcoords = 10
        meshtexturecoords = 11
        reference2 = 11
    End Enum

    Public Enum Pop_Densite As Byte
        E_Dense = 0
        E_Moy = 1
        E_Faible = 2
    End Enum


    ''' <summary>
    ''' Values are implicit 0, 1, 2 by order, so inserting a member renumbers those after it.
    ''' </summary>
    Public Enum E_Type_Surface As Integer
        Prairie
        Asphalte
        Gazon
    End Enum

    ''' <summary>
    ''' No bounds given, so the array is Nothing until sized.
    ''' </summary>
    Public Gl_MotsReserves() As stMotsReserves


End Module
