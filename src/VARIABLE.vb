''' <summary>
''' Every Public field here exists once per process and is reachable unqualified from any code in
''' the namespace. Nothing in this module synchronizes access to them. Each keeps its value until
''' some code reassigns it, including across project loads.
''' </summary>
Module VARIABLE

    ''' <summary>
    ''' Fields follow the order of the 14-byte BMP file header: two signature characters, the file
    ''' size, two reserved words, then the offset of the pixel data. A .NET Char takes two bytes and
    ''' the structure is laid out with alignment. It matches the file only when each field is read
    ''' or written on its own, at its file width.
    ''' </summary>
    Structure BFH
        Dim BfType1 As Char  'as string * 1
        Dim BfType2 As Char   'As String * 1 '= "M"
        Dim BfSizeFile As Integer
        Dim BFReserved1 As Short
        Dim BfReserved2 As Short
        Dim BfDebMap As Integer
    End Structure

    ''' <summary>
    ''' The field order is that of the standard BITMAPINFOHEADER, whose BiSize is 40. A positive
    ''' BiHauteur means rows are stored bottom-up. Each pixel row is padded to a multiple of 4
    ''' bytes: ((BiLargeur * BiBitsPerPixel + 31) \ 32) * 4. For example, 101 pixels at 24 bits give
    ''' 303 bytes, rounded up to 304. BiSizeImage may be 0 for uncompressed images, so that formula,
    ''' not BiSizeImage, gives a dependable row size.
    ''' </summary>
    Structure Bih
        Dim BiSize As Integer
        Dim BiLargeur As Integer
        Dim BiHauteur As Integer
        Dim BiPlanes As Short
        Dim BiBitsPerPixel As Short
        Dim BiCompression As Integer
        Dim BiSizeImage As Integer
        Dim BiXPelsPM As Integer
        Dim BiYPelsPM As Integer
        ''' <summary>
        ''' When BiClrUsed is 0, the palette holds 2^BiBitsPerPixel entries, for example 256 at 8
        ''' bits. A 24-bit image with BiClrUsed 0 carries no palette.
        ''' </summary>
        Dim BiClrUsed As Integer
        Dim BiClrImportant As Integer
    End Structure

    ''' <summary>
    ''' The order here is red, green, blue, the reverse of the byte order stored in BMP palettes and
    ''' pixels. Values must be swapped when moving them to or from BclrB or Clr24.
    ''' </summary>
    Structure BclrF
        Dim BclrFRed As Byte
        Dim BclrFGreen As Byte
        Dim BclrFBlue As Byte
    End Structure

    ''' <summary>
    ''' This is the byte order of one BMP palette entry: blue, green, red, reserved. The field order
    ''' must stay as it is if entries are read or written field by field.
    ''' </summary>
    Structure BclrB
        Dim BclrBBlue As Byte
        Dim BclrBGreen As Byte
        Dim BclrBRed As Byte
        Dim BclrBReserved As Byte
    End Structure


    ''' <summary>
    ''' Pal_Bmp holds only an array reference. Assigning one Pal_Bmp to another shares the same
    ''' palette array; it does not copy the entries.
    ''' </summary>
    Structure Pal_Bmp
        Dim pal() As BclrB
    End Structure

    ''' <summary>
    ''' Same four-byte blue, green, red order as BclrB, with the fourth byte named Ind.
    ''' </summary>
    Structure PalN
        Dim Blue As Byte
        Dim Green As Byte
        Dim Red As Byte
        Dim Ind As Byte
    End Structure

    Structure Clr16
        Dim C16Blue As Byte
        Dim C16Green As Byte
        Dim C16Red As Byte
    End Structure
    ''' <summary>
    ''' Blue, green, red is the byte order of one pixel in 24-bit BMP pixel data.
    ''' </summary>
    Structure Clr24
        Dim C24Blue As Byte
        Dim C24Green As Byte
        Dim C24Red As Byte
    End Structure

    Structure POINTAPI
        Dim X As Integer
        Dim Y As Integer
    End Structure


    Public Gl_HDeb As Date
    Public Gl_HFin As Date


    '==================================
    ' Declaration used for Windows API
    ' Declare = dans ex_Api.vb


    Public Gl_JD As Short

    Structure TLittleToEndian
        Dim Byte1 As Byte
        Dim Byte2 As Byte
        Dim Byte3 As Byte
        Dim Byte4 As Byte
    End Structure

    Public hWnd As Integer

    ' Err Aff de Tbloc.Piste   lgE = numErr   
    Public Gl_E As String
    Public Gl_lgE As Short
    Public Gl_R As String 'Retour

    Public Gl_ErrLoad As Short 'Si ErrLoad = 1 => Erreur chargement  Frm [variable initialiser fl à 0 avant load]

    'Stockage ligne de commande utiliser pour lancer AptCndrX.exe
    Public Gl_LigCommand As String  'Doc. SetCurrentDirectory

    ''' <summary>
    ''' The bound 5 gives six slots, indices 0 to 5.
    ''' </summary>
    Public Gl_FilesPrecMnu(5) As String

    ' ======================================= debut indépendants du projet (StdModule)  ========================
    ' Phases de saisie (Variables pour gestion commune => selon frm utilisées)
    Public Sais_MilX_Pic As Double
    Public Sais_MilY_Pic As Double

    ' Va servir à recalculer le scroll par rapport aux clics souris //frmSais et à centrer bmp au changer de zoom
    Public Sais_old_MilXRef_Pic As Double
    Public Sais_old_MilYRef_Pic As Double

    ' Permet dafficher la Position du centre du cadre visible par rapport au milieu du bmp
    Public Sais_MilX_Bmp_Lu As Double
    Public Sais_MilY_Bmp_Lu As Double


    ' Caroyage => utiliser systématiquement PointsXY puis Ligne
    ' - Caroyage Grille bleue (partage entre plusieurs projet Surtout Zoom = 1)
    Public Sais_FlAffPtsGridBlue As Short

    ' dans Grid Bleue et Cadre Jaune Free
    ' Flag Global qui permet de dire si le bmp est modifé ou non => Inhibition des traitements
    Public Sais_FlBmp_Aff As Short

    ' ---------  Echelle Zoom  Zoom -----

    ' - Ref.Libre
    Public Sais_Echelle_OffsetX As Double
    Public Sais_Echelle_OffsetY As Double

    ''' <summary>
    ''' Until assigned this is 0. A Double division by it gives Infinity or NaN instead of raising
    ''' an error.
    ''' </summary>
    Public Sais_CoeffZoom As Double
    Public Sais_HScroll_ValMax As Double
    Public Sais_VScroll_ValMax As Double

    ' gérer au chargement puis changement d'échelle
    Public Sais_FlInhibe_Scroll As Short

    ' - liée au MouseClick
    Public Sais_Click_MouseX As Double
    Public Sais_Click_MouseY As Double
    Public Sais_Click_Button As Short
    Public Sais_Click_Shift As Short
    Public Sais_Click_MouseX_cm As Double
    Public Sais_Click_MouseY_cm As Double

    Public Sais_Move_Button As Short
    Public Sais_Move_Shift As Short
    Public Sais_Move_MouseX As Double
    Public Sais_Move_MouseY As Double
    Public Sais_Move_MouseX_cm As Double
    Public Sais_Move_MouseY_cm As Double
    ' Récupérer aussi les positions de la souris relative au bmp
    Public Sais_Move_MouseX_Adrbmp As Integer
    Public Sais_Move_MouseY_Adrbmp As Integer

    Public Sais_Old_PosBmpX As Double
    Public Sais_Old_PosBmpY As Double
    Public Sais_New_PosBmpX As Double
    Public Sais_New_PosBmpY As Double

    'Rectangle utiliser comme barre du % sélectionner
    Public Sais_Rect_Xmin As Double
    Public Sais_Rect_Ymin As Double
    Public Sais_Rect_Xmax As Double
    Public Sais_Rect_Ymax As Double
    Public Sais_Fl_Rect_calc As Boolean

    '   Texture Sol et Objet particulier
    Public Sais_Points_TextureSol(1) As PointF

    Public Gl_FlOkNewCol As Short


    'Permet de gérer l'affichage du pouce gauche lors de la création du projet
    Public Gl_CeJour As Object

    ' ----------------------------------------------------------------
    'Gestion Handle Display
    Public Sais_InhibitMove_Termine As Short

    ' ==================================== Frm Deplacement  ======================
    Public Sais_FlModProjet As Short


    ' Interface file manager (voir si unique)
    Public PG_Perso_Editeur As String

    'Base de données commune
    Public Base_Path As String
    Public Base_Help As String
    Public Base_ini As String
    Public Base_Temp As String
    Public Base_Erreur As String
    Public Base_Resource As String
    Public Base_Language_Ini As String

    'Base de données spécifique pour le projet courant.
    Public Base_Param As String

    'Gestion des répertoire temporaires.
    Public Gl_DirFicErr As String
    Public Gl_ResFicerr As Short

    'Gestion Site Condor3D en local
    Public Gl_DirFic_Tmp3D As String
    Public Gl_DirFic_TmpTexture As String
    Public Gl_DirFic_TmpWork As String

    ' Gestion Gl_LogMwgfx (voir si avec Condor3d)
    Public gl_DirFicLogMwgfx As String


    '   Texture Sol 
    Public Gl_DirFic_TmpTextureSol24 As String
    Public Gl_DirFic_TmpTextureSol8 As String
    Public Gl_DirFic_TmpTextureSol_Tga As String


    ''''''''''''''''''''''''''''''''''
    'Outil image I_Ranview
    Public Gl_DirFic_ImageTool As String 'nom du programme image


    ' Création ou chargement du projet

    Public Gl_Ini_Language As String

    Public Gl_Ini_Fl1Fois As Short
    Public Gl_Ini_Dir_Condor As String
    Public Gl_Tmp_Ini_Dir_Condor As String

    Public Gl_Ini_Cste_NbPixBmp As Integer
    Public Gl_Ini_DerTexLu As String

    'Création ou chargement projet
    Public Gl_Ini_ChkVisu3D As Boolean

    'Si 1 => Le frm.Api à été annulé, afin d'éviter  -> inhibition des controls sur Tbn carte et coordonnée 
    Public Gl_FlCancel_Frm_Api As Short
    ''' <summary>
    ''' Gl_FlCancel_Frm_Api and Gl_BlCancel_Frm are separate variables; setting one does not change
    ''' the other.
    ''' </summary>
    Public Gl_BlCancel_Frm As Boolean

    'Options génération => frm.Api  (Save et Get Var in ini)
    Structure st_Api
        Dim Chk_Gen_Objets As Boolean
        Dim Chk_Gen_Planeur As Boolean
        Dim Chk_Gen_Piste As Boolean
        Dim Chk_Gen_Park As Boolean
        Dim Chk_Gen_Lignes As Boolean
        Dim Chk_Gen_TextureSol As Boolean
        Dim Chk_Gen_Foret As Boolean
    End Structure

    ''' <summary>
    ''' st_Api is a structure, so Gl_Api = Gl_Tmp_Api copies all seven flags at once. Changes made
    ''' to Gl_Tmp_Api stay out of Gl_Api until such an assignment.
    ''' </summary>
    Public Gl_Tmp_Api As st_Api
    Public Gl_Api As st_Api

    ' Fl_Pro_Charge = 1 =>  Init du projets lorsqu'on chargement un nouveau projet.
    'Si Fl_ProCharge <> 1 => Création d'un nouveau projet // Carte par défaut (ex.LFBF)
    Public Gl_FlProCharge As Short

    ' Flag Global qui permet de dire si on est passé par la création d'un nv Projet car existance de pb avec force click pour organiser rattrapage
    Public Gl_FlOkNewPro As Short

    ' Flag Global qui permet de dire si un Frm est en cours de création car PB reinit Key, replay prg, etc.. => Inhibition des traitements
    Public Gl_FlFrm_NewEnCreation As Short

    ' Evite les reclick dans frmPro
    Public Gl_Pro_Inihibit_Click As Short

    ' Permet de vérifier dans Frm_Obj si mode saisie est active et donc verifier presence Obj saisie si besoin est
    ' CoordMap_Done utiliser dans Lire/SavePrgRIni() et dans Frm_Obj.ChargeFlag  -- valeur issue du typeObjet courant
    Public Gl_Saisie_Projet_Done As Short

    ' Si 1 alors toutes les carte sont au format CDX
    ' CoordMap_Done utiliser dans Lire/SavePrgRIni() et dans Frm_Obj.ChargeFlag  -- valeur issue du typeObjet courant
    Public Gl_Saisie_Carte_Done As Short

    ' Si <> 0 alors Xorig et YOrig de la nouvelle carte calculé
    Public Gl_Saisie_CenterTrack_Done As Short

    ' CoordMap_Done utiliser dans Lire/SavePrgRIni() et dans Frm_Obj.ChargeFlag  -- valeur issue du typeObjet courant
    Public Gl_Saisie_CoordMapDone As Short


    ' Global définissant le projet en cours d'utilisation
    Public Gl_Pro_NomProjet As String 'Créer a la main par l'utilisateur à la création du projet

    Public Gl_Pro_Condor_Ref_Bmp As String 'nom complet du bitmap de travail qui existe en local chez lutilisateur  C:\WGFx\+SceneryXXXX\User\Bitmaps

    ' Ancienne longitude en décimal stocké pour calculer Ptaire Ouest et Est
    Public Gl_Old_Pro_SELonDec As Double

    'Repere de la carte complet du bitmap de travail (sans guid) dans BitmapsGMC  sans guid ex: LFBF
    ' Tant que le fichier bmp n'a pas changer c'est toujours le même même s'il est charger plusieurs fois
    Public Gl_Pro_Carte As String

    ' Objet bitmap qui va servir à archiver l'image initial sans être modifier par truelur Traits =
    Public Gl_Bitmap_Carte As Bitmap


    ' Objet bitmap qui va servir à archiver le nouveau bmp resulat / selection Plot surbrillance
    Public Gl_Graphics_Bitmap_PicMod As Graphics

    'Archive bitmap originale
    Public Gl_Bitmap_PicOr As Bitmap

    'Archive bitmap modifiée
    Public Gl_Bitmap_PicMod As Bitmap

    ' dimensions adresse réel du bmp en cours
    Public Gl_Pro_LargeurBmpIn As Integer
    Public Gl_Pro_HauteurBmpIn As Integer
    ''' <summary>
    ''' Gl_Pro_Padd3BmpIn has no Gl_Tmp_Pro_ counterpart in the backup set below.
    ''' </summary>
    Public Gl_Pro_Padd3BmpIn As Integer

    Public Gl_blClone_PicMod_Fait As Boolean
    '-------------------------------------------------------------------
    ' Coordonnées : ramené à la prise en compte des coordonnées/centre de piste principale pour création obj sol
    ' =>
    '
    ' - (version réelle avec calcul précis ~ x,y) utilisé dans gestion Pistes.txt // LaunchToulouse Airport[55.410027,1.099157]Dir[310.8]   
    '   Pour calcul offset entre coordonnées des objets et cdtes Xorig, Yorig ~ XCenterTrack, YCenterTrack

    ' - coordonnées v1 calculé Ptaire Ouest et Est  - ( procèdure appeler même si frmCenterTrack existe saisie des centres de piste Pl + Hélico )

    ' AirportN LFBA Type3 Lib[Marignac - Toulouse]LatDec[43.506902]LonDec[-1.365627]FlT[0]PDR[1]Alt[140]Radfrq[134.000000]
    ' AirportN LFBF Type3 Lib[Francazal - Toulouse]LatDec[43.581299]LonDec[1.367403]FlT[0]PDR[1]Alt[151]Radfrq[125.000000]

    ' -------------------------------------------------------------------
    ' ZbaaD-Rwy-Obj-Piste.txt
    ' Parking! <Objet=pista2.lwo,Xref=-1.34851e+006,Yref=28952.9,Zref=1165.07,Xofs=0,Yofs=0,Zofs=0,Dir=333.877,GndAlt=1165.072632,RndAlt=0,Display=300,AniSpd=1,Collidable=F,AnimS=0,AnimE=0>

    ' Condor3D (Front/Menu/Airports/ZbbbD-Rwy.txt) AirportN LFPO Type3 Lib[Orly Sud]LatDec[48.725418]LonDec[2.365179]FlT[0]PDR[1]Alt[89]Radfrq[118.100000]

    ' Gestion.Centre.Piste.D_Lib = "AirportN LFPO Type3 Lib[Orly Sud]LatDec[48.725418]LonDec[2.365179]FlT[0]PDR[1]Alt[89]Radfrq[118.100000]"
    ' - Ptaire Ouest/Est
    Public Gl_Pro_XCenterTrack As Double
    Public Gl_Pro_YCenterTrack As Double
    Public Gl_Pro_LonDecCenterTrack As Double
    Public Gl_Pro_LatDecCenterTrack As Double

    Public Gl_Pro_LonDecPtOuest As Double
    Public Gl_Pro_LatDecPtOuest As Double
    Public Gl_Pro_LonDecPtEst As Double
    Public Gl_Pro_LatDecPtEst As Double
    ' - Ptaire Ouest/Est
    Public Gl_Pro_XptOuest As Double
    Public Gl_Pro_YptOuest As Double
    Public Gl_Pro_XptEst As Double
    Public Gl_Pro_YptEst As Double

    ''' <summary>
    ''' Like every Double here, this starts at 0, and dividing by it before it is computed gives
    ''' Infinity rather than an error.
    ''' </summary>
    Public Gl_Pro_LonMparPixel As Double '     calculer à la sauvegarde du projet/a partir LonDec des Ptaires Ouest/Est + Bmp Largeur
    Public Gl_Pro_LatMparPixel As Double '     idem


    Public Gl_Pro_UTMxOrig As Double
    Public Gl_Pro_UTMyOrig As Double
    Public Gl_Pro_UTMzoneOrig As String

    'Variable pour compilation
    Public Gl_Pro_Dir_Compilation As String 'Win_Condor_Work_    Exemple => zbaabsplobj-kvare-gen
    'Variable programmé pour etre inscrit dans FileMakeUserRf.txt, doit etre remplie avec le menus d'aide sans modificationLater.
    Public Gl_Pro_Airport As String 'Par defaut

    'Learn more about Directories for World Tiles
    Public Gl_Pro_Airport_Dir As Double

    ''' <summary>
    ''' The reference bitmap width and height have no Gl_Tmp_Pro_ copies, so they stay outside the
    ''' backup set.
    ''' </summary>
    Public Gl_Pro_Condor_Ref_Bmp_Largeur As Integer
    Public Gl_Pro_Condor_Ref_Bmp_Hauteur As Integer

    'pour permettre de garder chck au fermeture projet pour chckBox::Frame
    Public Gl_Pro_Chk_CenterCadrage As Boolean

    ' ========Duplicate par sécurité (pour mantien base intacte si pb et possibilité réinsialisation données ==================

    Public Gl_Tmp_Pro_NomProjet As String 'Créer a la main par l'utilisateur à la création du projet

    'Repere de la carte complet du bitmap de travail (sans guid) dans BitmapsGMC  sans guid ex: LFBF
    ' Tant que le fichier bmp n'a pas changer c'est toujours le même même s'il est charger plusieurs fois
    Public Gl_Tmp_Pro_Carte As String

    'nom complet du bitmap de travail qui existe en local chez lutilisateur  C:\WGFx\+SceneryXXXX\User\Bitmaps
    Public Gl_Tmp_Pro_Condor_Ref_Bmp As String

    ' dimensions adresse réel du bmp en cours
    Public Gl_Tmp_Pro_LargeurBmpIn As Integer
    Public Gl_Tmp_Pro_HauteurBmpIn As Integer

    ' Ptaire Ouest/Est   - Cadre de Condor3D
    Public Gl_Tmp_Pro_XCenterTrack As Double
    Public Gl_Tmp_Pro_YCenterTrack As Double
    ' - Ptaire Ouest/Est

    Public Gl_Tmp_Pro_LonDecCenterTrack As Double
    Public Gl_Tmp_Pro_LatDecCenterTrack As Double
    Public Gl_Tmp_Pro_LonDecPtOuest As Double
    Public Gl_Tmp_Pro_LatDecPtOuest As Double
    Public Gl_Tmp_Pro_LonDecPtEst As Double
    Public Gl_Tmp_Pro_LatDecPtEst As Double

    Public Gl_Tmp_Pro_Chk_CenterCadrage As Boolean

    ' - Ptaire Ouest/Est
    Public Gl_Tmp_Pro_XptOuest As Double
    Public Gl_Tmp_Pro_YptOuest As Double
    Public Gl_Tmp_Pro_XptEst As Double
    Public Gl_Tmp_Pro_YptEst As Double

    Public Gl_Tmp_Pro_LonMparPixel As Double '     calculer à la sauvegarde du projet/a partir UTMxOrig + UTMyOrig et LonDec/LatDec Ptaire Ouest_Est
    Public Gl_Tmp_Pro_LatMparPixel As Double '     idem

    ' - coordonnées UTM du centre du cadre de Condor3D
    Public Gl_Tmp_Pro_UTMxCenterTrack As Double
    Public Gl_Tmp_Pro_UTMyCenterTrack As Double
    Public Gl_Tmp_Pro_UTMzoneCenterTrack As String

    Public Gl_Tmp_Pro_UTMxOrig As Double
    Public Gl_Tmp_Pro_UTMyOrig As Double
    Public Gl_Tmp_Pro_UTMzoneOrig As String

    'Variable pour compilation
    Public Gl_Tmp_Pro_Dir_Compilation As String 'Win_Condor_Work_    Exemple => zbaabsplobj-kvare-gen
    'Variable programmé pour etre inscrit dans FileMakeUserRf.txt, doit etre remplie avec le menus d'aide sans modification.
    Public Gl_Tmp_Pro_Airport As String 'Par defaut
    'Learn more about Directories for World Tiles
    Public Gl_Tmp_Pro_Airport_Dir As Double

    ' ==========================================

    ' gestion DNi => garder la Dernière Langue utilisée -initialissation avec dernier langue  utilisée ( initial = "EN")
    ' Dernière langue pour navigation vers répertoire Language  
    ' Le fichier de langue actif sera %aptcndrx%+ni_Interface.ini
    Public Gl_Temp_ini_Language As String

    ' Condor conventionel
    Public Gl_tmp_TypeObjet As Byte
    Public Gl_ini_Last_TypeObjet As Byte

    'creation nouveau objet dans frmObj1
    Public Gl_tmp_S_Objet As st_S_Objet
    ''' <summary>
    ''' Each kind appears as Gl_tmp_, Gl_ini_Last_ and Gl_S_ variables of the same structure.
    ''' Assignment between them copies the fields, so a later edit to one never shows in the others.
    ''' </summary>
    Public Gl_ini_Last_S_Objet As st_S_Objet

    'creation nouveau objet dans frmPiste
    Public Gl_tmp_S_Piste As st_S_Piste
    Public Gl_ini_Last_S_Piste As st_S_Piste
    Public Gl_tmp_S_Park As st_S_Park
    Public Gl_ini_Last_S_Park As st_S_Park
    Public Gl_tmp_S_Ligne As st_S_Ligne
    Public Gl_ini_Last_S_Ligne As st_S_Ligne
    Public Gl_tmp_S_Planeur As st_S_Planeur
    Public Gl_ini_Last_S_Planeur As st_S_Planeur
    Public Gl_tmp_S_TextureSol As st_S_TextureSol
    Public Gl_ini_Last_S_TextureSol As st_S_TextureSol
    Public Gl_tmp_S_Foret As st_S_Foret
    Public Gl_ini_Last_S_Foret As st_S_Foret


    'Code de braodcast pour Frm_Obj.vb
    'Custom objects

    Public Gl_TypeObjet As Byte  'Uniquement modifier dans le Frm_Obj par cbo !
    Public Gl_S_Objet As st_S_Objet
    Public Gl_S_Piste As st_S_Piste
    Public Gl_S_Park As st_S_Park
    Public Gl_S_Ligne As st_S_Ligne
    Public Gl_S_Planeur As st_S_Planeur
    Public Gl_S_TextureSol As st_S_TextureSol
    Public Gl_S_Foret As st_S_Foret


    ''' <summary>
    ''' Dynamic tables such as this one are Nothing until their first ReDim, so UBound or indexing
    ''' before that throws. Each table's Jmax and Jalloc counters are separate variables, and
    ''' nothing here ties them to the array length. Any ReDim or removal has to update them
    ''' explicitly.
    ''' </summary>
    Public Gl_TbPlaneur() As st_S_Planeur
    Public Gl_Jmax_TbPlaneur As Integer
    Public Gl_Jalloc_TbPlaneur As Integer

    ''' <summary>
    ''' Unlike its neighbours, this is a single structure rather than an array, and it has no Jmax
    ''' or Jalloc counters.
    ''' </summary>
    Public Gl_TbTextureSol As st_S_TextureSol 'Listage vole comme sapi (LZT)

    Public Gl_TbForet() As st_S_Foret
    Public Gl_Jmax_TbForet As Integer
    Public Gl_Jalloc_TbForet As Integer

    Public Gl_TbPark() As st_S_Park
    Public Gl_Jmax_TbPark As Integer
    Public Gl_Jalloc_TbPark As Integer

    'creation des identifiants pour ligne tracé
    Public Gl_TbLigne() As st_S_Ligne
    Public Gl_Jmax_TbLigne As Integer
    Public Gl_Jalloc_TbLigne As Integer


    Public Gl_TbPiste() As st_S_Piste
    Public Gl_Jmax_TbPiste As Integer
    Public Gl_Jalloc_TbPiste As Integer

    ''' <summary>
    ''' A structure variable is never Nothing; before assignment its numbers are 0 and its strings
    ''' Nothing. Gl_Piste_Apt alone therefore cannot show whether it was ever set, while
    ''' Gl_Piste_Apt_Bl is a separate flag beside it.
    ''' </summary>
    Public Gl_Piste_Apt As st_S_Piste
    Public Gl_Piste_Apt_Bl As Boolean

    '''''''''''''''''''''''''''''''''''

    'Gestion de cette acquisition se fait comme les co-routes-view du Wincondor
    'Il s'agit d'un couple Cote+nNewObjet
    Public Gl_FlTrtObjets As Short 'Si 1 => Appel Traite des objets car existance nvlle Routes ou boucle
    Public Gl_FlNewObjet As Short 'Si 1 => Existance d'un Nouveau Obj.
    Public Gl_FlSelObjet As Short

    'ajout 07/02/2009
    'nr temporaire - Ces id sont utilisés pour traiter les routes selectionnés par drawing mode,
    'ou teste aussi les routes concaténés.
    Public Gl_Obj_Fl_Encours As Short
    Public Gl_ObjPtrEnCours As Integer

    'Structure pour decrire le detail de chaque route : en programme objet 
    'Voir version .PFX formulaire   vln 101

    Public Sais_TbS_Objet() As st_S_Objet
    Public Sais_Jmax_TbS_Objet As Integer
    Public Sais_Jalloc_TbS_Objet As Integer

    Public Sais_TbObj1() As st_Obj1
    Public Sais_Jmax_TbObj1 As Integer
    Public Sais_Jalloc_TbObj1 As Integer

    Public Sais_TbSegAffObj() As stCotesDX
    Public Sais_Jmax_TbSegAffObj As Integer
    Public Sais_Jalloc_TbSegAffObj As Integer


    'ajout 10/01/2010    Selections Multiples
    Structure T_SelLigMult
        Dim Ptr As Integer
        Dim Fl_Used As Byte
    End Structure

    Structure T_SelPtsMult
        Dim Ptr As Integer
        Dim Fl_Used As Byte
        Dim Fl_Cercle_Visible As Byte
        Dim Fl_Ln1_Visible As Byte
        Dim Fl_Ln2_Visible As Byte
    End Structure

    ''' <summary>
    ''' Entries carry their own Fl_Used byte, so a slot below the JMax counter can be unused.
    ''' Sais_JNbTbSelObjMult is a separate counter, and nothing here keeps it in step with those
    ''' flags.
    ''' </summary>
    Public Sais_TbSelObjMult() As T_SelLigMult
    Public Sais_JAllocTbSelObjMult As Integer
    Public Sais_JMaxTbSelObjMult As Integer
    Public Sais_JNbTbSelObjMult As Integer

    'ajout 30/01/2013
    ' ID des routes : 
    ' Methode : comme F.O dans creatrice de route car mouvement identique..xd
    '           idem concaténatin de branche
    Public Gl_FlTrtRoutes As Short
    Public Gl_FlTrtCentreBmp As Short

    Public Sais_TbRt() As SaisRt
    Public Sais_JMaxRt As Integer
    Public Sais_JAllocTbRt As Integer

    ''' <summary>
    ''' Route points refer to each other through the PtrPrec and PtrSuiv indices of SaisPtRt, so
    ''' their order in this array need not be route order. An insertion or deletion has to rewrite
    ''' the neighbours' links together with the owning route's PtrDeb, PtrFin and NbPts.
    ''' </summary>
    Public Sais_TbRtPt() As SaisPtRt
    Public Sais_JMaxRtPt As Integer
    Public Sais_JAllocTbRtPt As Integer

    'FLag pour traitement global

    Public Sais_FlNewRt As Short     'Si 1=> Flag de New Rt Traité
    Public Sais_FlSelRt As Short

    ' Si Fl_RtInsPt = 1 => Ins
    Public Sais_FlInsRtPt As Short
    Public Sais_FlExtrRtPt As Short

    Public Sais_FlSelRtPt As Short
    Public Sais_FlWaitingDbleClick As Short

    Public Sais_FlRt_1erExtrFait As Short

    Public Sais_RtNr_Max As Integer
    Public Sais_Rt_Fl_EnCours As Short
    Public Sais_RtPt_Fl_EnCours As Short
    ' Global actif selon votre traitement

    ' Id de la route (en guise d'adresse) 
    Public Sais_RtPtrEnCours As Integer

    ' Selon vos traitements
    Public Sais_RtPt_Ptr_EnCours As Integer

    ' C'est à vous de le gérer lors d'utilisation extrem route
    Public Sais_RtPt_Ptr_EnCours2 As Integer
    Public Sais_FlRt_Extr_Traite As Short

    ' Permet de gérer lors saisie le 1er click de la souris, etc...
    Public Sais_FlAttenteClick As Short

    ' Pour concaténaire          Pour envoyer PtXYSuiv.Suiv+Prec.Xori,Yori
    ' Init des Timers pour sénario mousedown
    Public Sais_RtPt_PtrSuiv As Integer
    Public Sais_RtPt_PtrPrec As Integer

    'Display multiple ParamCtrl
    Public Sais_ParamCtrl_Ln1_Visible As Short

    'General Display Mode   voir si essai avec -> ne foncionne pas avec Mesures si garde (Via Menu Options)
    Public Sais_DrawMode As Short

    'Permet de connaitre autre que Cancel dans frm saisie type route 
    Public Gl_Frm_Route_Cancel As Short

    'Structure pour decrire le detail de chaque route 

    Structure Route
        Dim X As Byte   '  Too evaluate
    End Structure

    Public Gl_Tmp_Route As Route
    Public Gl_Route As Route

    ''''''''''''''''''''''''''''''''''''''
    ' Rep des Fic Image Working directory (Condor : Bitmaps)
    Public Gl_DirFicTmpTex As String 'Fic.Tex
    Public Gl_DirFicTmpBmp As String 'Fic.bmp

    'Cancel frmCanvas.Lbmp
    Public Gl_Frm_LBmp_cancel As Short

    'Cancel frmCanvas.Lbmp
    Public Gl_Frm_LBmp_FlSel As Short

    'Nom rep+fic.Tex issu du SxD/projet_ Gl_Pro_Dir_Compilation
    Public Gl_Tmp_LBmp_Route_Tex As String

    'to Start MouseDown & Others
    Public Gl_Trt_Click_Init As Short

    ''''''''''''''''''''''''''''''''''''''''''''''''''''''
    'utilisés pour placement arbres -> frmplace3D 

    Public Apa_TbRt() As SaisRt '= Route
    Public Apa_JMaxTbRt As Integer
    Public Apa_JAllocTbRt As Integer

    ''' <summary>
    ''' Apa through Apg each have a separate route table and point table of the same types. A SaisRt
    ''' copied from one set to another keeps its PtrDeb and PtrFin, which then index the other set's
    ''' point table.
    ''' </summary>
    Public Apa_TbRtPt() As st_PtApa ' = Raw
    Public Apa_JMaxTbRtPt As Integer
    Public Apa_JAllocTbRtPt As Integer

    ''''''''''''''''''''''''''''''''''''''''''''''''''''''

    '''''''''''''''''''''''''''''''''''''''''''''''''''''
    'utilisés pour placement arbres -> frmplace3D 

    Public Apb_TbRt() As SaisRt '= Route
    Public Apb_JMaxTbRt As Integer
    Public Apb_JAllocTbRt As Integer

    Public Apb_TbRtPt() As st_PtApa ' = Raw
    Public Apb_JMaxTbRtPt As Integer
    Public Apb_JAllocTbRtPt As Integer

    '''''''''''''''''''''''''''''''''''''''''''''''''''''


    'Même structure que les routes classiques ?  => Définition Ci-dessous Struct des Routes via une primitive (MS)
    ' Libellé => Explicite
    'Longeur size des cote d'une route via les ST cote + pointeurs ...
    'La structure standard est elle ok pour acceptes les multiroutes ? 

    'utilisés pour placement arbres -> frmplace3D 

    Public Apc_TbRt() As SaisRt
    Public Apc_JMaxTbRt As Integer
    Public Apc_JAllocTbRt As Integer

    Public Apc_TbRtPt() As st_PtApa ' = Raw
    Public Apc_JMaxTbRtPt As Integer
    Public Apc_JAllocTbRtPt As Integer


    '''''''''''''''''''''''''''''''''''''''''''''''''''''

    Public Ape_TbRt() As SaisRt
    Public Ape_JMaxTbRt As Integer
    Public Ape_JAllocTbRt As Integer

    Public Ape_TbRtPt() As st_PtApa ' = Raw
    Public Ape_JMaxTbRtPt As Integer
    Public Ape_JAllocTbRtPt As Integer

    ''''''''''''''''''''''''''''''''''''''''''''''''''''

    Public Apf_TbRt() As SaisRt
    Public Apf_JMaxTbRt As Integer
    Public Apf_JAllocTbRt As Integer

    Public Apf_TbRtPt() As st_PtApa ' = Raw
    Public Apf_JMaxTbRtPt As Integer
    Public Apf_JAllocTbRtPt As Integer

    ''''''''''''''''''''''''''''''''''''''''''''''''''''

    Public Apg_TbRt() As SaisRt
    Public Apg_JMaxTbRt As Integer
    Public Apg_JAllocTbRt As Integer

    Public Apg_TbRtPt() As st_PtApa ' = Raw
    Public Apg_JMaxTbRtPt As Integer
    Public Apg_JAllocTbRtPt As Integer

    ''''''''''''''''''''''''''''''''''''''''''''''''''''''''
    ' Vb dir files : dans module api



    '   Texture Sol 
    Public Gl_Tmp_LBmp_Largeur As Integer
    Public Gl_Tmp_LBmp_Hauteur As Integer

    'creation pour tester l'existance de dir;
    Public Gl_FileSystemObject As Object
    ' ------------------------------------------------------------------------
    Public Gl_Err_PicX As Integer   'implique erreur de chargement des lrte transp ou fich creature/bmp shared data.
    Public Gl_Err_PicY As Integer
    Public Gl_ErrApiGene As Byte 'Permet de conclure au niveau global .....
    Public Gl_NbFicLog As Short 'Compteur pour nr

    Public Gl_blInhibite_Click_LoadFrm As Boolean 'Inhibition des clicks => Load Frm

    Public Gl_Inhibe_Api As Byte     'Si 1 => Traitement manuell lors screp API annulé 




    Public Gl_Ini_ShowVTP1L As Byte

    ''' <summary>
    ''' These follow the same pattern as Sais_TbSelObjMult: each table has its own alloc, max and
    ''' count variables, and the line and point tables are sized independently.
    ''' </summary>
    Public Sais_TbSelLigMult() As T_SelLigMult
    Public Sais_TbSelPtsMult() As T_SelPtsMult
    Public Sais_JAllocTbSelLigMult As Integer
    Public Sais_JMaxTbSelLigMult As Integer
    Public Sais_JNbTbSelLigMult As Integer

    Public Sais_JAllocTbSelPtsMult As Integer
    Public Sais_JMaxTbSelPtsMult As Integer
    Public Sais_JNbTbSelPtsMult As Integer

    Public Gl_Ini_Last_Rt As Route

    ''''''''''''''''''''''''''''''''''''''''''''''''''''''
    ' utiliser pour gestion Vers 3D 

    Public Gl_NbFileInDX As Integer

    Public Gl_blFlagCX As Boolean

    Structure stMotsReserves
        Dim MotCle As String
    End Structure

    Structure stNODE
        Dim Level As Integer
        Dim PtrMotsReserves As Integer
        Dim Nom As String
        Dim Pere As Integer
        Dim PtrDeb As Integer
    End Structure

    Public Gl_TreeDX() As stNODE  'Sp_Tree)
    Public Gl_JAlloc_TreeDX As Integer
    Public Gl_JMax_TreeDX As Integer

    Public Gl_NivCoursDX As Integer
    Public Gl_NodeCoursDX As Integer


    Public Gl_ChainesDX() As String
    Public Gl_JAlloc_chainesDX As Integer
    Public Gl_JMax_chainesDX As Integer

    Public Gl_DBlesDX() As Double
    Public Gl_JAlloc_DBlesDX As Integer
    Public Gl_JMax_DblesDX As Integer

    Structure stPtrMeshSurfDX
        Dim ptrMesh As Integer
        Dim NbPtsMesh As Integer
        Dim ptrSurf As Integer
        Dim NbSurf As Integer
    End Structure

    Public Gl_PtrMeshSurfDX() As stPtrMeshSurfDX
    Public Gl_JAlloc_PtrMeshSurfDX As Integer
    Public Gl_JMax_PtrMeshSurfDX As Integer

    Structure stPtXYZ
        Dim X As Double
        Dim Y As Double
        Dim Z As Double
    End Structure
    Public Gl_MeshDX() As stPtXYZ
    Public Gl_JAlloc_MeshDX As Integer
    Public Gl_JMax_MeshDX As Integer

    Structure stSurfDX
        Dim Nb_ptr As Integer
    End Structure
    Public Gl_SurfDX() As stSurfDX
    Public Gl_JAlloc_SurfDX As Integer
    Public Gl_JMax_SurfDX As Integer

    Structure stTexCoordDX
        Dim X As Double
        Dim Y As Double
    End Structure

    Public Gl_TexCoordDX() As stTexCoordDX
    Public Gl_JAlloc_TexCoordDX As Integer
    Public Gl_JMax_TexCoordDX As Integer

    ''' <summary>
    ''' This table holds 16-bit values, -32768 to 32767, while Api_ShortDX uses Integer. Copying a
    ''' value above 32767 from there into here raises an OverflowException under VB's default
    ''' overflow checking.
    ''' </summary>
    Public Gl_ShortDX() As Short
    Public Gl_JAlloc_ShortDX As Integer
    Public Gl_JMax_ShortDX As Integer

    'ajout 17082012
    'utiliser pour save Temp file <- Gl_DirFicErr _Err.txt
    Public Gl_Dir_a_ScruterDX As String
    Public Gl_File_a_ScruterDX As String

    ''''''''''''''''''''''''''''''''''''''''''''''''''''''
    ' To_Ini_Wme temp dir => ok

    ' utiliser pour gestion des cotes
    Structure stCoteTmpDX 'Utiliser dans la liste des coéf de reféence
        Dim ptr1Pt As Integer 'Point 1 ref dans Tb. wPt
        Dim ptr2Pt As Integer
        ''' <summary>
        ''' This is a Boolean, not a number. Converted to an integer, True becomes -1 in VB, so a
        ''' test against 1 is False for it.
        ''' </summary>
        Dim blCommun As Boolean 'Si 1 alors partagé par deux facette dans la Tb. wSurf
    End Structure

    Public Gl_wCoteDX() As stCoteTmpDX
    Public Gl_Jmax_wCoteDX As Integer
    Public Gl_JAlloc_wCoteDX As Integer

    'utiliser pour gestion Objets
    Structure stObjetsDX 'Utiliser dans la liste des coéf de reféence
        Dim NomFrame As String
        'ex: C:\WGFx\+Scenery\User\Models\                   +350Foxtrot

        Dim NomMesh As String
        'ex:                                                  151_7530lwo.1/fuselageXRef

        Dim PtrContour As Integer 'Contour
        'ex: pt dans Tb ?
        Dim NbCotes As Integer 'Nb de cote associé au contour
        'ex: 1
    End Structure

    Public Gl_ObjetsDX() As stObjetsDX
    Public Gl_Jmax_ObjetsDX As Integer
    Public Gl_JAlloc_ObjetsDX As Integer

    'utiliser pour gestion des Plaines Collines Inclinées =)


    Structure stCotesDX
        Dim X1 As Double
        Dim Y1 As Double
        Dim X2 As Double
        Dim Y2 As Double
    End Structure
    Public Gl_CotesDX() As stCotesDX
    Public Gl_Jmax_CotesDX As Integer
    Public Gl_JAlloc_CotesDX As Integer
    '''''''''''''''''''''''''''''''''''''''
    Public Gl_blPermetAff As Boolean     'Si 1 => Répértorié par le système
    Public Gl_DxXMin As Double
    Public Gl_DxYMin As Double
    Public Gl_DxXMax As Double
    Public Gl_DxYMax As Double
    Public Gl_DxYMaxRel As Double
    Public Gl_DxCoeff_AffPic As Double

    Public Gl_DxTotCotes As Integer
    Public Gl_DxChk_Lim_1000Cotes As Boolean
    ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
    'Pour determiner numéro de Buffer
    Public Gl_DxNbFacettes As Integer

    Public Gl_Api_CenterMX_SW As Double
    Public Gl_Api_CenterMY_SW As Double


    ''''''''''''''''''''''''''''''''''''''''''''    
    'Pour save la scène package DXi
    Public Gl_YourScene As String

    Public g_NbFicO As Integer
    Public g_NbFicS As Integer
    Public g_NbFicG As Integer
    Public g_DirNameFichierO As String
    Public g_DirNameFichierS As String
    Public g_DirNameFichierG As String

    Public Gl_NomTextureSol As String


    '   Objets, arbres .....    
    Structure st_Api_Objets
        Dim Nom As String
        Dim PtrDebTreesDX As Integer
        Dim PtrFinTreesDX As Integer
    End Structure

    Public Api_TbObjetsDX() As st_Api_Objets
    Public Api_Jmax_TbObjetsDX As Integer
    Public Api_Jalloc_TbObjetsDX As Integer


    Public Api_TreeDX() As stNODE
    Public Api_JAlloc_TreeDX As Integer
    Public Api_JMax_TreeDX As Integer


    Structure St_MaterialDX
        Dim Champ1 As Double
        Dim Champ2 As Double
        Dim Champ3 As Double
        Dim Champ4 As Double
        Dim Champ5 As Double
        Dim Champ6 As Double
        Dim Champ7 As Double
        Dim Champ8 As Double
        Dim Champ9 As Double
        Dim Champ10 As Double
        Dim Champ11 As Double
        Dim Texture As String
    End Structure
    Public Api_TbMaterialDX() As St_MaterialDX
    Public Api_TbMaterialDX_Jmax As Integer
    Public Api_TbMaterialDX_Jalloc As Integer
    '''''''''''''''''''''''''''''

    'Objects DX
    Public Api_PtrMeshSurfDX() As stPtrMeshSurfDX
    Public Api_JAlloc_PtrMeshSurfDX As Integer
    Public Api_JMax_PtrMeshSurfDX As Integer

    Public Api_MeshDX() As stPtXYZ
    Public Api_JAlloc_MeshDX As Integer
    Public Api_JMax_MeshDX As Integer

    Public Api_SurfDX() As stSurfDX
    Public Api_JAlloc_SurfDX As Integer
    Public Api_JMax_SurfDX As Integer

    Public Api_TexCoordDX() As stTexCoordDX
    Public Api_JAlloc_TexCoordDX As Integer
    Public Api_JMax_TexCoordDX As Integer

    Public Api_ShortDX() As Integer
    Public Api_JAlloc_ShortDX As Integer
    Public Api_JMax_ShortDX As Integer

    Structure st_wMaterial
        ''' <summary>
        ''' R holds its own copy of a St_MaterialDX, so changing it leaves the Api_TbMaterialDX
        ''' entries untouched, and the reverse holds too.
        ''' </summary>
        Dim R As St_MaterialDX
        Dim NomInterne As String
        Dim PtrApi_TbMat As Integer
        Dim PtrDansObjet As Integer
    End Structure

    Public Api_wTbMaterial() As st_wMaterial
    Public Api_Jalloc_wTbMaterial As Integer
    Public Api_Jmax_wTbMaterial As Integer

    Public Api_DBlesDX() As Double
    Public Api_JAlloc_DBlesDX As Integer
    Public Api_JMax_DblesDX As Integer

    'Tableau utiliser pour identifier les données particulières - Txt Ident (Condor)
    Structure st_Api_TbArbres
        Dim Nom As String
        Dim Model As Char
        Dim Xmin As Double
        Dim Ymin As Double
        Dim Xmax As Double
        Dim Ymax As Double
        Dim zmin As Double
        Dim zmax As Double
    End Structure

    Public Api_TbArbres() As st_Api_TbArbres
    Public Api_Jmax_TbArbres As Integer
    Public Api_Jalloc_TbArbres As Integer
    Public Api_NbFeuillusBase As Integer
    Public Api_NbConiferesBase As Integer

    'Tableau utiliser pour resaiser position arbre note condor
    Structure st_Api_TbCarTree
        Dim Index As Integer
        Dim Hauteur As Double
        Dim X As Double
        Dim Y As Double
    End Structure

    Public Api_TbCarTree() As st_Api_TbCarTree
    Public Api_Jmax_TbCarTree As Integer
    Public Api_Jalloc_TbCarTree As Integer

    ''''''''''''''''''''''''''''''''''''''''''''
    'Pour save la scene 
    Public wTbFram_JAlloc As Integer
    Public wTbFram_Jmax As Integer


    ''' <summary>
    ''' PtrTexture, PtrPtsDeb and PtrPtsFin are plain integer indices. Reordering or compacting the
    ''' tables they refer to leaves them pointing at other entries.
    ''' </summary>
    Structure st_wTbFram
        Dim Nr As Integer
        Dim PtrTexture As Integer 'pt sur  wTbTex
        Dim Type_Surface As Integer
        Dim DebApa As Integer
        Dim FinApa As Integer
        Dim NbPts As Integer
        Dim PtrPtsDeb As Integer   ' Pt sur wTblPtMesh()
        Dim PtrPtsFin As Integer
    End Structure

    Public wTbFram() As st_wTbFram

    Public wTbPtMesh_Jalloc As Integer
    Public wTbPtMesh_Jmax As Integer

    ''' <summary>
    ''' Each point keeps both Double fields and String fields, and nothing links them, so updating
    ''' one kind does not change the other. A Double turned into text with ToString follows the
    ''' current culture; for example, 1.5 becomes "1,5" under French settings.
    ''' </summary>
    Structure st_wTbPtMesh
        Dim OldX As Double
        Dim OldY As Double
        Dim OldTexX As Double
        Dim OldTexY As Double

        'Autre valeur que double
        Dim X As String
        Dim Y As String
        Dim TexX As String
        Dim TexY As String
    End Structure

    Public wTbPtMesh() As st_wTbPtMesh
    Public wTbTex_JAlloc As Integer
    Public wTbTex_Jmax As Integer

    Structure st_wTbTex
        'ex: C:\WGFx\+Scenery\User\Textures\LFBFlwzone03_new.tga
        Dim Texture As String 'Texture

    End Structure

    'à décaler après
    Public wTbTex() As st_wTbTex

    Structure St_Api_PL
        ''' <summary>
        ''' This is a copy of the route header only. Its PtrDeb and PtrFin still index the point
        ''' table it came from; the points themselves are not part of this value.
        ''' </summary>
        Dim Rt As SaisRt
        Dim LargLig As Double
        Dim TexLig As String
        Dim xTexMin As Double
        Dim yTexMin As Double
        Dim xTexMax As Double
        Dim yTexMax As Double
        Dim Texture As String
        Dim Angle As Double
        Dim PtDeb As PtDbleGD
        Dim PtFin As PtDbleGD
        Dim PtDebTex As PtDbleGD
        Dim PtFinTex As PtDbleGD
        Dim Xc As Double
        Dim Yc As Double
        Dim SizeTexture As Double
    End Structure

    Public Api_TbPL1 As St_Api_PL
    Public Api_Jalloc_TbPl3 As Integer
    Public Api_Jmax_TbPL3 As Integer
    Public Api_TbPL3() As St_Api_PL
    ' ======================================= fin indépendants du projet (StdModule)  ========================

    ' Condor XFTL conversion
    Structure st_TInt
        Dim P1 As Integer 'Pt du segment objet
        Dim P2 As Integer 'Pt du segment route
        Dim FlInt As Integer 'Flag Intersect d'initialisation. Si 1 intersection existe
        'après modif par cal du Pt intersection (de la double)
        Dim IInt As TXYDble 'Point d'intersection
    End Structure

    Structure TLinesPt 'structure d'un element de route
        ''' <summary>
        ''' Short fields hold only -32768 to 32767, so a bitmap coordinate outside that range does
        ''' not fit.
        ''' </summary>
        Dim X2 As Short ' ATTENTION !! a blinder en coherence avec GMC (BLOC.VB)
        Dim Y2 As Short
        Dim Flag As Byte  'A conserver
    End Structure

    Structure SaisPtRt 'Router.aptcndrx.bas suivre XFTL
        Dim PtrPrec As Integer             'Ptr sur le pt. predecessur
        Dim PtrSuiv As Integer             'Ptr sur le pt. successeur
        Dim X As Double                    'CoordX dans BMP
        Dim Y As Double                    'CoordY dans BMP
    End Structure

    Structure SaisRt 'Router.aptcndrx.bas     suivre XFTL
        Dim Nr As Integer                  'No de la Route permanent
        Dim TypeObjet As Byte
        Dim PtrDescr As Integer            'Ptr sur struct. descriptive general c .saisie,aires,comms, cdtes, pistes,c_plane
        Dim PtrDeb As Integer              'Ptr denter dans la table des pts.
        Dim PtrFin As Integer              'Ptr de sortie dans la table  des pts.
        Dim NbPts As Integer               'Nb de pts de la route
    End Structure

    ''' <summary>
    ''' Lat, Lon, Altitude and Frequence are Single, with about 7 significant digits, while the
    ''' project centre fields are Double. Near 48 degrees, adjacent Single values are about
    ''' 0.0000038 degrees apart, roughly 0.4 m of latitude. So 48.725418 cannot be kept to its last
    ''' digit, and 118.1 is likewise stored only approximately.
    ''' </summary>
    Structure st_Airport
        Dim Libel As String
        'Ex: AirportN LFPO Type3 Lib[Orly Sud]
        Dim Lat As Single
        'LatDec[48.725418]
        Dim Lon As Single
        'LonDec[2.365179]
        Dim Altitude As Single
        'Alt[89]
        Dim Dir As Integer
        Dim LgPiste As Integer
        Dim LargPiste As Integer
        Dim FlAsphalt As Integer
        Dim Frequence As Single
        'Radfrq[118.100000]
        Dim BlPDR As Byte
        'PDR[0/1]
        Dim flTOWprim As Byte
        'FlT[0/1]
        Dim flTOWsec As Byte
        'FlT[0/1]
        Dim inc As Byte
    End Structure

    'structure de definition des limites de route
    Structure PtPt
        Dim X As Double
        Dim Y As Double
        Dim Ptr As Integer
    End Structure

    Structure st_PtApa
        Dim X As Double
        Dim Y As Double
        Dim TexX As Double
        Dim TexY As Double
    End Structure

    Structure st_Obj1
        Dim DirFicObjet1 As String
        'Objet1 Direct.Fic  DrParam:NomStD RepArtwork
        Dim PtrDebTbSegAffObj1 As Integer
        'Pt dans Tb.O1_Seg  DrParam:DbPtO1
        Dim PtrFinTbSegAffObj1 As Integer
        'Pt dans Tb.O1_Seg  DrParam:FnPtO1
        Dim Xmin1 As Double
        'Offset de l'objet /depart sol DrParam:OffsetLeftMax
        Dim Ymin1 As Double
        'Offset de l'objet /depart sol DrParam:OffSetRightMax
        Dim Xmax1 As Double
        'Offset de l'objet /depart sol DrParam:OffsetLeft
        Dim Ymax1 As Double
        'Offset de l'objet /depart sol DrParam:OffsetRight
    End Structure

    ''' <summary>
    ''' String fields start as Nothing. VB's = and &amp; treat that like an empty string, but
    ''' calling a method such as Trim on it throws a NullReferenceException.
    ''' </summary>
    Structure st_S_Objet
        Dim DirFicObjet As String
        Dim CoeffDim As Double
        Dim Rotation As Double
        Dim Altitude As Double
        ''' <summary>
        ''' CInt(True) is -1 in VB, so turning this Boolean into a 0/1 flag needs an explicit
        ''' mapping rather than a plain conversion. The same holds for Chk_Ferme, Chk_Feuillus and
        ''' Chk_Coniferes.
        ''' </summary>
        Dim Chk_AffDetail As Boolean 'Remplacer par Fl (0/1)
        Dim Comments As String
        Dim blObjetExists As Boolean
        ''' <summary>
        ''' Copying st_S_Objet copies this index, not the Sais_TbObj1 entry it designates.
        ''' </summary>
        Dim PtrTbObj1 As Integer
        'Pt sur la structure Sais_TbObj1
        Dim PosXBmp As Double
        Dim PosYBmp As Double
    End Structure

    Structure st_S_Piste
        Dim Type_Surface As Integer
        Dim Longueur As Double
        Dim Largeur As Double
        Dim Dir As Double
        Dim Texture As String
        Dim SNumTex As String
        Dim Comments As String

        Dim XminExtern As Double
        Dim YminExtern As Double
        Dim XmaxExtern As Double
        Dim YMaxExtern As Double

        Dim XminIntern As Double
        Dim YminIntern As Double
        Dim XmaxIntern As Double
        Dim YmaxIntern As Double


        Dim LongueurRef As Double
        Dim LargeurRef As Double
        '    Opt_Select_Long_Larg_Dir  Utilisé pour maj des cotes dans frmPiste.VB
        ' 1:  Changement Int_Longueur par cbo
        ' 2:  Changement Int_Largeur par cbo
        ' 3:  Changement Int_Dir   par Cbo
        ' 4:  Changement Int_Dir   par Updown

        Dim FlTransp As Byte  'Remplacer par Fl (0/1)
        Dim XBmpRefCenter As Double
        Dim YBmpRefCenter As Double

    End Structure

    Structure st_S_Park
        Dim Texture As String
        Dim Resolution As Double
        Dim Rotation As Double
        Dim Comments As String
    End Structure

    Structure st_S_Ligne
        '1=Visibility Lines , 2=Runway Lines 3=Runway Edge lights
        Dim Opt_Type As Byte
        'Remplacer par Fl (0/1)
        Dim Chk_Ferme As Boolean
        Dim Comments As String
    End Structure

    Structure st_S_Planeur
        Dim Type_Surface As Integer
        Dim Comments As String
    End Structure

    Structure st_S_TextureSol
        Dim Transp As Short
        Dim Coeff As Double
        Dim DimTexture As Short
        Dim Comments As String
    End Structure

    Structure st_S_Foret
        Dim Opt_Densite As Byte
        Dim Chk_Feuillus As Boolean  'Remplacer par Fl (0/1)
        Dim Chk_Coniferes As Boolean    'Remplacer par Fl (0/1)

        Dim Pc_Feuillus As Double
        Dim PC_Coniferes As Double
        Dim Haut_Moy_Feuillus As Double
        Dim Haut_Moy_Coniferes As Double

        Dim Comments As String
    End Structure

    Structure st_ptXYZ
        Dim X As Double
        Dim Y As Double
        Dim Z As Double

    End Structure

    ' --------------------- pour carte -----------------
    Structure TXYDble 'LpClmiroir
        Dim X As Double
        Dim Y As Double
    End Structure

    Structure T_PtTri 'LpClmiroir
        Dim X As Double
        Dim Y As Double
        Dim Ptr As Integer 'XFTL   Ptpredecesseur(precedent dans la route.Ptr)
    End Structure

    Structure PtDbleGD
        Dim XG As Double
        Dim YG As Double
        Dim XD As Double
        Dim YD As Double
    End Structure

End Module
