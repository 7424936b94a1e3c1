' Loads and shows the route or object entry dialog. On Load it first copies either the last-used
' ini values or the record being edited into the Gl_tmp_ working copies. EnableDisable then hides
' the entry panels and shows either the type-choice frame (new route) or the panel to place.
' PrepaDisplay dispatches on Gl_tmp_TypeObjet to a per-type filler. The object and runway fillers
' shown here read their Gl_tmp_ record, list or load files from disk and draw previews into form
' fields, which FormClosing releases. Gl_Trt_Click_Init is raised while the display runs and
' lowered once Load ends.
#Region "Imports"

Imports System.ComponentModel			'Classe composants
Imports System.Drawing.Imaging			'Format des images
Imports System.IO
Imports System.Math

#End Region

Partial Public Class Frm_Route
    Inherits System.Windows.Forms.Form

#Region "fonctions et sub"

    ''' <summary>
    ''' Panels are filled only when editing an existing route; for a new route nothing is filled
    ''' here, because EnableDisable shows the type-choice frame instead. Route mode is tested first,
    ''' so if both the route and object flags are on, the object panel is not filled.
    ''' </summary>
    Public Sub Frm_Route_Display()
        '================================
        'Saisie de route
        'Affichage suivant type Route
        '================================
        If Gl_FlTrtRoutes = EnServ Then
            If Sais_FlNewRt <> EnServ Then
                Select Case Gl_tmp_TypeObjet
                    Case TypeObjet.E_Piste : Frm_Route_Display_S_Piste()
                    Case TypeObjet.E_Park : Frm_Route_Display_S_Park()
                    Case TypeObjet.E_Ligne : Frm_Route_Display_S_Ligne()
                    Case TypeObjet.E_Planeur : Frm_Route_Display_S_Planeur()
                    Case TypeObjet.E_TextureSol : Frm_Route_Display_S_Texturesol()
                    ' Case Else takes forest and any other type value, E_Objet included.
                    Case Else : Frm_Route_Display_S_Foret()
                End Select
            End If
        ElseIf Gl_FlTrtObjets = EnServ Then
            Frm_Route_Display_S_Objet()
        End If
    End Sub

    ''' <summary>
    ''' Graphics objects are disposed, while the bitmap and DX table fields are only set to Nothing,
    ''' so the collector can reclaim them once nothing else refers to them.
    ''' </summary>
    Private Sub Frm_Route_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        'Libère les ressources. Evite Out of memory
        If S_Texture_Sol_Bitmap IsNot Nothing Then S_Texture_Sol_Bitmap = Nothing
        If Gl_Graphics_S_Texture_Sol_Bitmap IsNot Nothing Then Gl_Graphics_S_Texture_Sol_Bitmap.Dispose()
        If Gl_ObjetsDX IsNot Nothing Then Gl_ObjetsDX = Nothing
        If Gl_CotesDX IsNot Nothing Then Gl_CotesDX = Nothing
        If S_Park_graphics_Texture IsNot Nothing Then S_Park_graphics_Texture.Dispose()
        If S_Park_Bmp_Texture IsNot Nothing Then S_Park_Bmp_Texture = Nothing
        If wPicBitmap IsNot Nothing Then wPicBitmap = Nothing
        If wPicBitmap_Graphics IsNot Nothing Then wPicBitmap_Graphics.Dispose()
    End Sub

    ''' <summary>
    ''' Mono's Close validates every child, those of the hidden panels too, whose empty boxes fail
    ''' and cancel the close; only the shown panel's controls are checked, as on Windows.
    ''' </summary>
    Public Overrides Function ValidateChildren() As Boolean
        ' ValidationConstraints.Visible skips controls whose Visible is False, which covers the S_
        ' panels that EnableDisable hides.
        Return ValidateChildren(ValidationConstraints.Visible)
    End Function

    ''' <summary>
    ''' Order matters here: the working copies are set first, then EnableDisable reads
    ''' Gl_tmp_TypeObjet to tick the matching option, then PrepaDisplay fills the panel from those
    ''' copies.
    ''' </summary>
    Private Sub Frm_Route_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        '18/04/2010 : Plus de centrage dans Load, déplacé vers PrepaDisplay : Frm_Route_Place_sur_Form
        '21/04/2010 : Inversion des sub PrepaDisplay et EnableDisable
        '===========================================================================

        PInit.PInit_AffLang_Frm_Route()


        'Saisie Routes
        If Gl_FlTrtRoutes = EnServ Then
            ' Saisie d'un nouvelle route
            If Sais_FlNewRt = EnServ Then
                ' For a new route all seven per-type records come from the last-used ini values,
                ' so whichever type the user picks in the option frame starts with its previous
                ' settings.
                Gl_tmp_TypeObjet = Gl_ini_Last_TypeObjet
                Gl_tmp_S_Piste = Gl_ini_Last_S_Piste
                Gl_tmp_S_Park = Gl_ini_Last_S_Park
                Gl_tmp_S_Ligne = Gl_ini_Last_S_Ligne
                Gl_tmp_S_Planeur = Gl_ini_Last_S_Planeur
                Gl_tmp_S_TextureSol = Gl_ini_Last_S_TextureSol
                Gl_tmp_S_Foret = Gl_ini_Last_S_Foret
            Else ' modif fl route
                ' When editing, only the record matching the route's type is copied; the other
                ' Gl_tmp_ records keep whatever they held before.
                Gl_tmp_TypeObjet = Gl_TypeObjet
                Select Case Gl_tmp_TypeObjet
                    Case TypeObjet.E_Piste
                        Gl_tmp_S_Piste = Gl_S_Piste
                    Case TypeObjet.E_Park
                        Gl_tmp_S_Park = Gl_S_Park
                    Case TypeObjet.E_Ligne
                        Gl_tmp_S_Ligne = Gl_S_Ligne
                    Case TypeObjet.E_Planeur
                        Gl_tmp_S_Planeur = Gl_S_Planeur
                    Case TypeObjet.E_TextureSol
                        Gl_tmp_S_TextureSol = Gl_S_TextureSol
                    Case Else
                        Gl_tmp_S_Foret = Gl_S_Foret
                End Select
            End If
        End If

        'Saisie Objets
        If Gl_FlTrtObjets = EnServ Then
            If Gl_FlNewObjet = EnServ Then
                ' Both branches set the type to E_Objet and differ only in the source of the
                ' object record. If route mode is also on, this overrides the type chosen above.
                Gl_tmp_TypeObjet = TypeObjet.E_Objet
                Gl_tmp_S_Objet = Gl_ini_Last_S_Objet
            Else
                Gl_tmp_TypeObjet = TypeObjet.E_Objet
                Gl_tmp_S_Objet = Gl_S_Objet
            End If
        End If

        Frm_Route_EnableDisable()
        Frm_Route_PrepaDisplay()
        ' The flag is EnServ only while PrepaDisplay runs the display; resetting it here leaves it
        ' DsActif once the form is ready.
        Gl_Trt_Click_Init = DsActif

    End Sub

    Public Sub Frm_Route_PrepaDisplay()
        '13/04/2010 : Passage de Frm_Route_Display en public
        '*******************************************************
        Gl_Trt_Click_Init = EnServ
        Frm_Route_Display()

    End Sub

    Public Sub Frm_Route_EnableDisable()
        '21/04/2010 : Inversion des sub PrepaDisplay et EnableDisable (dans Frm_Route_load)
        'Enable les objets suivant le type d'opération
        S_Objet.Visible = DsActif
        S_Piste.Visible = DsActif
        S_Park.Visible = DsActif
        S_Ligne.Visible = DsActif
        S_Planeur.Visible = DsActif
        S_TextureSol.Visible = DsActif
        S_Foret.Visible = DsActif

        Fram_Opt_Surf_Tot.Visible = DsActif
        If Gl_FlTrtRoutes = EnServ Then
            If Sais_FlNewRt = EnServ Then
                ' The flag is lowered before ticking an option, because setting Checked raises the
                ' radio button's CheckedChanged event.
                Gl_Trt_Click_Init = DsActif
                Select Case Gl_tmp_TypeObjet
                    Case TypeObjet.E_Piste : Opt_Piste.Checked = EnServ
                    Case TypeObjet.E_Park : Opt_Park.Checked = EnServ
                    Case TypeObjet.E_Ligne : Opt_Ligne.Checked = EnServ
                    Case TypeObjet.E_Planeur : Opt_Planeur.Checked = EnServ
                    Case TypeObjet.E_TextureSol : Opt_TextureSol.Checked = EnServ
                    Case Else : Opt_Foret.Checked = EnServ
                End Select
                Fram_Opt_Surf_Tot.Visible = EnServ
                Place_Frame_Dans_Window(Fram_Opt_Surf_Tot)
            Else
                ' For an existing route the type is fixed, so the choice frame stays hidden and
                ' placement is left to Frm_Route_Place_sur_Form.
                Frm_Route_Place_sur_Form()
            End If
        End If

        If Gl_FlTrtObjets = EnServ Then
            ' In object mode the object panel is shown whether the object is new or edited.
            Place_Frame_Dans_Window(S_Objet)
            S_Objet.Visible = EnServ
        End If
    End Sub

    ''' <summary>
    ''' Puts the frame at 10,10, sizes the form around it and centres the form in Frm's client area.
    ''' Example: a 400x300 frame gives a 426x346 form, and in a 1000x800 client area Top =
    ''' (800-346)/2 = 227 and Left = (1000-426)/2 = 287. A form larger than that area gets negative
    ''' values. The Double result is converted to Integer with banker's rounding, so 227.5 becomes
    ''' 228.
    ''' </summary>
    Private Sub Place_Frame_Dans_Window(ByVal wFrame As GroupBox)
        '18/04/2010 : Changt. mthd centrage form ds le centre de Frm
        '*******************************************************************************
        'Auto size Form
        wFrame.Left = 10
        wFrame.Top = 10
        Me.Width = 26 + wFrame.Width
        Me.Height = 46 + wFrame.Height

        'Auto position(au centre de Frm) Form
        Me.Top = (Frm.ClientRectangle.Height - Me.Height) / 2
        Me.Left = (Frm.ClientRectangle.Width - Me.Width) / 2
    End Sub

    Private Sub Button1_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        Help.ShowHelp(Me, Base_Help)
    End Sub

    Private Sub Frm_Route_Display_S_Objet()
        '17/08/2013 : Modif du formatage de points decimaux en double dans les Gl_tmp_S
        '****************************************************************************************
        Dim wXminExtern As Double
        Dim wYminExtern As Double
        Dim wZminExtern As Double
        Dim wCode_Retour As Integer
        Dim wTrouv As Boolean
        Dim wPos_Objet As Integer
        Dim wRepert As String
        Dim Ws_file As String
        Dim wIPath As FileInfo


        S_Objet_L_X.Text = ""
        S_Objet_L_Y.Text = ""
        S_Objet_L_Z.Text = ""
        Chk_Visu3D.Checked = Gl_Ini_ChkVisu3D
        S_objet_DirFicObjet.Text = Gl_tmp_S_Objet.DirFicObjet
        S_Objet_CoeffDim.Text = PTrim_CStr(Gl_tmp_S_Objet.CoeffDim)
        S_Objet_Rotation.Text = PTrim_CStr(Gl_tmp_S_Objet.Rotation)
        S_Objet_Altitude.Text = PTrim_CStr(Gl_tmp_S_Objet.Altitude)
        S_Objet_Chk_AffDetail.Checked = Gl_tmp_S_Objet.Chk_AffDetail
        S_Objet_Comments.Text = Gl_tmp_S_Objet.Comments

        'Read List Objet avec ou sans Objet sur wnd
        If File.Exists(Gl_tmp_S_Objet.DirFicObjet) Then  'Avec 
            wIPath = New FileInfo(Gl_tmp_S_Objet.DirFicObjet)
            Ws_file = wIPath.Name
            wRepert = wIPath.DirectoryName
            wTrouv = True        'Objet trouvé
        Else                    'Sans
            wRepert = Sys_AddSlashDir(Gl_Ini_Dir_Condor) + "World\Objects"
            Ws_file = ""
            wTrouv = False
        End If

        'Répertoire à scruter
        Gl_Dir_a_ScruterDX = wRepert
        ' The label shows the same folder as Gl_Dir_a_ScruterDX, with a trailing separator added.
        S_Objet_L_repertoire.Text = Sys_AddSlashDir(wRepert)


        'Liste des fichiers objets du répertoire
        S_Objet_FileList.Pattern = "*.X;*.CX"
        S_Objet_FileList.Path = wRepert

        If wTrouv Then 'Objet à l'écran
            'Conversion de l'objet
            XConvDX(Gl_tmp_S_Objet.DirFicObjet, False, Gl_DirFic_Tmp3D, wCode_Retour)
            If wCode_Retour = 0 Then
                Calc_Aff_dim_objet(wXminExtern, wYminExtern, wZminExtern)
                S_Objet_L_X.Text = "X: " + PTrim_CStr(wXminExtern)
                S_Objet_L_Y.Text = "Y: " + PTrim_CStr(wYminExtern)
                S_Objet_L_Z.Text = "Z: " + PTrim_CStr(wZminExtern)
                ' Repaints at once, so the extent labels update before the list is positioned.
                Me.Refresh()
            End If
            'Libération de la place des tables DX
            Deallocate_TablesDX()
        End If

        'Positionnement de la liste des fichiers
        If wTrouv Then
            ' Selects the first entry whose text equals the file name; if none matches, the
            ' selection is left as it was.
            If S_Objet_FileList.Items.Count <> 0 Then
                For wPos_Objet = 0 To S_Objet_FileList.Items.Count - 1
                    If Ws_file = S_Objet_FileList.Items(wPos_Objet) Then
                        S_Objet_FileList.SelectedIndex = wPos_Objet    'Affiche le fichier pointé
                        Exit For
                    End If
                Next wPos_Objet
            End If
        Else
            If S_Objet_FileList.SelectedItem IsNot Nothing Then
                ' Resets only when something is selected; an index of -1 clears the selection.
                S_Objet_FileList.SelectedIndex = -1  'Aucun objet
            End If
        End If

    End Sub

    ''' <summary>
    ''' Clears the runway labels and copies Gl_tmp_S_Piste into the fields, defaulting the texture
    ''' when it is empty. When the texture file exists, it draws a scaled preview and takes the
    ''' reference values returned by Frm_Route_Display_Piste_PicAffRef.
    ''' </summary>
    Private Sub Frm_Route_Display_S_Piste()
        '***************************************************************
        'Initialise la fenetre avec les valeurs de Gl_tmp_S_Piste
        '
        '27/06/2010 : Pas de case à cocher par défaut pour l'affichage pistes
        '11/02/2013 : Passage de 10 â 11 du nbre de String en paramètres
        '***************************************************************
        Dim wDir As String
        Dim wExt As String
        Dim wIPath As FileInfo
        Dim wFic As String
        Dim WS_NomTex As String
        Dim wParamStr(14) As String         'Tableau de paramètres String
        Dim wTrouv As Boolean


        bl_PisteTex_Trouv = False
        S_Piste_L_Texture.Text = ""
        S_Piste_L_SNumTex.Text = "--"
        S_Piste_L_Dim_Ref.Text = ""
        S_Piste_Longueur.Text = ""
        S_Piste_Largeur.Text = ""
        S_Piste_Dir.Text = ""
        S_Piste_Comments.Text = Gl_tmp_S_Piste.Comments
        S_Piste_Longueur.Text = PTrim_CStr(Gl_tmp_S_Piste.Longueur)
        S_Piste_Largeur.Text = PTrim_CStr(Gl_tmp_S_Piste.Largeur)
        S_Piste_Dir.Text = PTrim_CStr(Gl_tmp_S_Piste.Dir)

        'Sol type cocher
        Select Case Gl_tmp_S_Piste.Type_Surface
            ' A Type_Surface value matching none of these three cases leaves the radio buttons as
            ' they were.
            Case E_Type_Surface.Prairie : S_Piste_Opt_Prairie.Checked = EnServ
            Case E_Type_Surface.Asphalte : S_Piste_Opt_Asphalte.Checked = EnServ
            Case E_Type_Surface.Gazon : S_Piste_Opt_Gazon.Checked = EnServ
        End Select

        'Affectation DurctTextureRoute
        If Gl_tmp_S_Piste.Texture = "" Then
            ' The default path is stored in the record itself, so it is what the record keeps from
            ' here on.
            Gl_tmp_S_Piste.Texture = Sys_AddSlashDir(Base_Resource) + ("Textures_Jpg\Pistes1.jpg")
        End If

        'Affichage Texture
        If Gl_tmp_S_Piste.Texture <> "" Then
            ' If the file is missing, bl_PisteTex_Trouv stays False, the texture labels stay
            ' cleared and the picture box keeps its earlier image.
            If File.Exists(Gl_tmp_S_Piste.Texture) Then 'Texture à l'écran = EnServ
                ' Affectation variables de sauvegarde
                wIPath = New FileInfo(Gl_tmp_S_Piste.Texture)
                wFic = wIPath.Name
                wDir = wIPath.DirectoryName
                wExt = wIPath.Extension
                ' File name without its extension, e.g. "Pistes1.jpg" is 11 characters minus 4 for
                ' ".jpg", giving "Pistes1".
                WS_NomTex = Mid(wFic, 1, Len(wFic) - Len(wExt))
                Gl_DirFic_TmpTexture = Gl_tmp_S_Piste.Texture
                bl_PisteTex_Trouv = True

                'Chargement texture Pistes
                S_Piste_Bmp_Texture = New Bitmap(Gl_DirFic_TmpTexture.Replace("\", "/"))

                S_Piste_L_Texture.Text = Gl_tmp_S_Piste.Texture            'Inscrit nom Texture
                LargeurTexturePiste = S_Piste_Bmp_Texture.Width
                HauteurTexturePiste = S_Piste_Bmp_Texture.Height
                S_Piste_L_DimTex.Text = Trim(Str(LargeurTexturePiste)) + "x" + Trim(Str(HauteurTexturePiste)) 'et dim. Tex.

                ' The preview bitmap is the size of the picture box's client area, and the whole
                ' texture is stretched into it. For example, a 1024x512 texture in a 256x256 box
                ' is shrunk four times across and twice down.
                wPicBitmap = New Bitmap(S_Piste_PicAffTex.ClientRectangle.Width, S_Piste_PicAffTex.ClientRectangle.Height, PixelFormat.Format32bppRgb)
                wPicBitmap_Graphics = Graphics.FromImage(wPicBitmap)

                'Affichage de Texture Pistes sur un bitmap
                S_Piste_graphics_Texture = Graphics.FromImage(S_Piste_Bmp_Texture)
                wPicBitmap_Graphics.DrawImage(S_Piste_Bmp_Texture, New Rectangle(0, 0, S_Piste_PicAffTex.ClientRectangle.Width, S_Piste_PicAffTex.ClientRectangle.Height), New Rectangle(0, 0, LargeurTexturePiste, HauteurTexturePiste), GraphicsUnit.Pixel)

                ' Affichage Rectangle sur Texture
                Call Frm_Route_Display_Piste_PicAffRef(WS_NomTex, Gl_tmp_S_Piste.SNumTex, wPicBitmap_Graphics, LargeurTexturePiste, S_Piste_PicAffTex.ClientRectangle.Width, wParamStr, wTrouv)

                If wTrouv Then
                    ' Val reads only a period as the decimal point, whatever the culture, and
                    ' gives 0 for text that does not start with a number, so slots 0 to 10 parse
                    ' the same on any locale. Slots 11 to 14 are not read.
                    Gl_tmp_S_Piste.XminExtern = Val(wParamStr(0))
                    Gl_tmp_S_Piste.YminExtern = Val(wParamStr(1))
                    Gl_tmp_S_Piste.XmaxExtern = Val(wParamStr(2))
                    Gl_tmp_S_Piste.YMaxExtern = Val(wParamStr(3))
                    Gl_tmp_S_Piste.XminIntern = Val(wParamStr(4))
                    Gl_tmp_S_Piste.YminIntern = Val(wParamStr(5))
                    Gl_tmp_S_Piste.XmaxIntern = Val(wParamStr(6))
                    Gl_tmp_S_Piste.YmaxIntern = Val(wParamStr(7))
                    Gl_tmp_S_Piste.LongueurRef = Val(wParamStr(8))
                    Gl_tmp_S_Piste.LargeurRef = Val(wParamStr(9))
                    Gl_tmp_S_Piste.FlTransp = Val(wParamStr(10))                 'pas de case à cocher par défaut

                    S_Piste_L_SNumTex.Text = Gl_tmp_S_Piste.SNumTex               'et SN texture
                    S_Piste_L_Dim_Ref.Text = PTrim_CStr(Gl_tmp_S_Piste.LongueurRef) + " x " + PTrim_CStr(Gl_tmp_S_Piste.LargeurRef)    'Inscrit longueur, Largeur Ref

                End If

                ' The preview bitmap stays alive as the picture box's image and in wPicBitmap
                ' until FormClosing drops it; only the full-size texture and its Graphics are
                ' disposed here.
                S_Piste_PicAffTex.Image = wPicBitmap
                S_Piste_PicAffTex.Focus()

                S_Piste_graphics_Texture.Dispose()
                S_Piste_Bmp_Texture.Dispose()

            End If
        End If

    End Sub


#End Region

End Class
