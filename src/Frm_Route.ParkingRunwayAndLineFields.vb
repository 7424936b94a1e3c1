' Handlers that edit the pending settings behind the route form's parking, runway, line,
' ground-texture and surface fields, each working on a copy held in a Gl_tmp_S_* global. Every
' numeric text box follows one cycle: Enter selects all, Return calls the Validating handler
' directly, Escape restores the last accepted value from the working copy, and Validating trims,
' range-checks and either stores the value or shows an error. The OK buttons assign the working
' copy to the committed and last-used globals, persist them, clear Gl_Frm_Route_Cancel and close.
' Picking a runway texture leaves form-level state behind (bl_PisteTex_Trouv, LargeurTexturePiste,
' wPicBitmap and its Graphics). The preview's click handler needs that state to hit-test and
' highlight the texture areas listed in the "Pistes" ini section, so a texture must be picked
' first.
Option Strict Off
Option Explicit On

Imports System.IO

Partial Public Class Frm_Route
	Inherits System.Windows.Forms.Form
	
    ''' <summary>
    ''' Lets the user pick a JPG texture for the parking working copy. It shows the path, a
    ''' theoretical resolution read from the ini section "Parking_Taxiway" (keyed by the file name
    ''' without extension), the pixel size, and a preview stretched to the picture box.
    ''' </summary>
    Private Sub Cmd_S_Park_Texture_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cmd_S_Park_Texture.Click
        Dim R_StrTmp As String
        Dim SW_DirFic_Pres As Boolean
        Dim LargeurTexturePark, HauteurTexturePark As Integer
        Dim value As String
        Dim FichierTex As FileInfo
        Dim Ext As String
        Dim NomFicPrinc As String

		
		If Gl_Ini_Language = "US" Then
			CMopen.Title = "Texture"
		Else
			CMopen.Title = "Texture"
		End If

        ' When the stored texture exists, the dialog opens in its folder with the file
        ' preselected; otherwise it opens in Gl_Ini_Dir_Condor with no name.
        If File.Exists(Gl_tmp_S_Park.Texture) Then
            FichierTex = New FileInfo(Gl_tmp_S_Park.Texture)
            value = FichierTex.Name
            R_StrTmp = FichierTex.DirectoryName
            SW_DirFic_Pres = True
        Else
            R_StrTmp = Gl_Ini_Dir_Condor
            value = ""
            SW_DirFic_Pres = False
        End If

        If SW_DirFic_Pres Then
            CMopen.InitialDirectory = R_StrTmp
            CMopen.FileName = Gl_tmp_S_Park.Texture
        Else
            CMopen.InitialDirectory = Gl_Ini_Dir_Condor
            CMopen.FileName = ""
        End If

        ' Only .jpg files are offered, so the extension stripped below is normally ".jpg".
        CMopen.Filter = "toutes images (*.jpg)|*.jpg"
        CMopen.FilterIndex = 1

        If CMopen.ShowDialog = Windows.Forms.DialogResult.OK Then
            Gl_tmp_S_Park.Texture = CMopen.FileName
            S_Park_L_Texture.Text = Gl_tmp_S_Park.Texture

            FichierTex = New FileInfo(Gl_tmp_S_Park.Texture)
            value = FichierTex.Name
            R_StrTmp = FichierTex.DirectoryName
            Ext = FichierTex.Extension
            ' Base name used as the ini key, e.g. value "Tarmac.jpg" (length 10) and Ext ".jpg"
            ' (length 4) give Mid(value, 1, 6) = "Tarmac".
            NomFicPrinc = Mid(value, 1, Len(value) - Len(Ext))
            Gl_DirFic_TmpTexture = Gl_tmp_S_Park.Texture


            ' A missing key returns the default "0", so the label shows zero rather than staying
            ' blank.
            S_Park_L_Resol_Theor.Text = PTrim_CStr(Val(IniReadValue("Parking_Taxiway", NomFicPrinc, "0", Base_Param)))
            S_Park_Bmp_Texture = New Bitmap(Gl_DirFic_TmpTexture.Replace("\", "/"))
            LargeurTexturePark = S_Park_Bmp_Texture.Width
            HauteurTexturePark = S_Park_Bmp_Texture.Height

            S_Park_L_Sizes.Text = Trim(Str(LargeurTexturePark)) & "x" & Trim(Str(HauteurTexturePark))
            ' The preview has the picture box's client size, and DrawImage maps the whole texture
            ' onto it. Each axis is scaled separately, so a 1024x512 texture in a 200x200 box is
            ' squeezed horizontally twice as much as vertically.
            wPicBitmap = New Bitmap(S_Park_Pic.ClientRectangle.Width, S_Park_Pic.ClientRectangle.Height, Imaging.PixelFormat.Format32bppRgb)
            wPicBitmap_Graphics = Graphics.FromImage(wPicBitmap)

            S_Park_graphics_Texture = Graphics.FromImage(S_Park_Bmp_Texture)

            wPicBitmap_Graphics.DrawImage(S_Park_Bmp_Texture, New Rectangle(0, 0, S_Park_Pic.ClientRectangle.Width,
                                          S_Park_Pic.ClientRectangle.Height),
                                          New Rectangle(0, 0, LargeurTexturePark, HauteurTexturePark), GraphicsUnit.Pixel)

            ' The previous preview is disposed before being replaced, so repeated picks do not
            ' keep old bitmaps alive.
            If S_Park_Pic.Image IsNot Nothing Then S_Park_Pic.Image.Dispose()
            S_Park_Pic.Image = wPicBitmap
            S_Park_Pic.Focus()
            ' The source texture and its Graphics are released once drawn, because the preview
            ' bitmap holds its own pixels.
            S_Park_graphics_Texture.Dispose()
            S_Park_Bmp_Texture.Dispose()
            ' The preview image stays referenced by S_Park_Pic.Image; its Graphics is disposed and
            ' the form-level variables are cleared.
            wPicBitmap_Graphics.Dispose()
            wPicBitmap_Graphics = Nothing
            wPicBitmap = Nothing

        End If
    End Sub
	
    ''' <summary>
    ''' Selecting the whole text on entry makes typing replace the old value.
    ''' </summary>
    Private Sub S_Park_Comments_Enter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles S_Park_Comments.Enter
        S_Park_Comments.SelectionStart = 0
        S_Park_Comments.SelectionLength = Len(S_Park_Comments.Text)
    End Sub

    ''' <summary>
    ''' Return runs the validation immediately with Nothing arguments. Because Validating only sets
    ''' Cancel when e is not Nothing, this keyboard path shows the error but cannot hold focus.
    ''' Escape reverts to the value last stored in the working copy.
    ''' </summary>
    Private Sub S_Park_Comments_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles S_Park_Comments.KeyDown
        Select Case e.KeyCode
            Case System.Windows.Forms.Keys.Return
                S_Park_Comments_Validating(Nothing, Nothing)

            Case System.Windows.Forms.Keys.Escape
                S_Park_Comments.Text = Gl_tmp_S_Park.Comments

        End Select
    End Sub


    ''' <summary>
    ''' Comments accept any text; they are only trimmed before being stored.
    ''' </summary>
    Private Sub S_Park_Comments_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles S_Park_Comments.Validating
        S_Park_Comments.Text = Trim(S_Park_Comments.Text)
        Gl_tmp_S_Park.Comments = S_Park_Comments.Text
    End Sub

    Private Sub S_Park_Resolution_Enter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles S_Park_Resolution.Enter
        S_Park_Resolution.SelectionStart = 0
        S_Park_Resolution.SelectionLength = Len(S_Park_Resolution.Text)
    End Sub

    Private Sub S_Park_Resolution_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles S_Park_Resolution.KeyDown
        Select Case e.KeyCode
            Case System.Windows.Forms.Keys.Return
                S_Park_Resolution_Validating(Nothing, Nothing)

            Case System.Windows.Forms.Keys.Escape
                S_Park_Resolution.Text = PTrim_CStr(Gl_tmp_S_Park.Resolution)

        End Select
    End Sub

    ''' <summary>
    ''' Accepts a resolution greater than 0 and at most 50: 0 and 50.01 are rejected, 50 is
    ''' accepted. Non-numeric text and out-of-range values both jump to gt1, which shows error 1 and
    ''' cancels focus change when raised by the control. A rejected entry leaves the working copy
    ''' unchanged.
    ''' </summary>
    Private Sub S_Park_Resolution_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles S_Park_Resolution.Validating
        Dim RealVar As Double

        S_Park_Resolution.Text = Trim(S_Park_Resolution.Text)

        If IsNumeric(S_Park_Resolution.Text) = True Then

            RealVar = PVal(S_Park_Resolution.Text)

            If RealVar <= 0.0# Or RealVar > 50.0# Then
                GoTo gt1
            End If

            Gl_tmp_S_Park.Resolution = PVal(S_Park_Resolution.Text)
        Else
gt1:
            Gl_ResFicerr = AffErreur(1)
            If e IsNot Nothing Then e.Cancel = True

        End If
    End Sub

	
	''' <summary>
	''' Closes without assigning Gl_S_Piste or Gl_Frm_Route_Cancel, so neither keeps anything edited
	''' here.
	''' </summary>
	Private Sub Cmd_S_Piste_Cancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cmd_S_Piste_Cancel.Click
		Close()
	End Sub
	
	''' <summary>
	''' Commits the runway edit: it marks the object type as runway, assigns the working copy to
	''' Gl_S_Piste and to the last-used globals, and writes them through
	''' PInit_Last_Updated_Write_Rt. It sets Gl_Frm_Route_Cancel to 0, which the Cancel button never
	''' does.
	''' </summary>
	Private Sub Cmd_S_Piste_OK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cmd_S_Piste_OK.Click
		Gl_TypeObjet = TypeObjet.E_Piste
		Gl_S_Piste = Gl_tmp_S_Piste
		
		
		Gl_ini_Last_TypeObjet = Gl_TypeObjet
		Gl_ini_Last_S_Piste = Gl_tmp_S_Piste
		
		PInit_Last_Updated_Write_Rt()
		Gl_Frm_Route_Cancel = 0
		Close()
	End Sub
	
	''' <summary>
	''' Picks the runway texture and draws its preview. It leaves the preview bitmap, its Graphics,
	''' the texture width and bl_PisteTex_Trouv at form level, because the preview's click handler
	''' reuses them.
	''' </summary>
	Private Sub Cmd_S_Piste_Select_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cmd_S_Piste_Select.Click
		
        Dim R_StrTmp As String
        Dim SW_DirFic_Pres As Boolean
        Dim value As String
        Dim FichierTex As FileInfo
        Dim Ext As String
        Dim NomFicPrinc As String

		' Passed unfilled to the preview routine, together with False, since no texture area is
		' selected yet.
		Dim TabStr_Piste(14) As String
		
		If Gl_Ini_Language = "US" Then
			CMopen.Title = "Texture"
		Else
			CMopen.Title = "Texture"
		End If
		' si impossible de trouver le fichier texture d'origine alors on prend le fichier par défaut
		If Not File.Exists(Gl_tmp_S_Piste.Texture) Then
			' A missing texture path is replaced by Pistes1.jpg under Base_Resource\Textures_Jpg,
			' so the dialog usually opens on that default.
			Gl_tmp_S_Piste.Texture = Sys_AddSlashDir(Base_Resource) & "Textures_Jpg\Pistes1.jpg"
		End If
		
		If File.Exists(Gl_tmp_S_Piste.Texture) Then
			FichierTex = New FileInfo(Gl_tmp_S_Piste.Texture)
            value = FichierTex.Name
            R_StrTmp = FichierTex.DirectoryName
            SW_DirFic_Pres = True
        Else
            R_StrTmp = Gl_Ini_Dir_Condor
            value = ""
            SW_DirFic_Pres = False
        End If

        If SW_DirFic_Pres Then
            CMopen.InitialDirectory = R_StrTmp
            CMopen.FileName = Gl_tmp_S_Piste.Texture
        Else
            CMopen.InitialDirectory = Gl_Ini_Dir_Condor
            CMopen.FileName = ""
        End If

        CMopen.Filter = "images (*.jpg)|*.jpg"
        CMopen.FilterIndex = 1

        If CMopen.ShowDialog = Windows.Forms.DialogResult.OK Then
            Gl_tmp_S_Piste.Texture = CMopen.FileName
            S_Piste_L_Texture.Text = Gl_tmp_S_Piste.Texture

            ' Enables hit-testing in S_Piste_PicAffTex_MouseClick; before this is set in the
            ' session, clicks on the preview do nothing.
            bl_PisteTex_Trouv = True

            FichierTex = New FileInfo(Gl_tmp_S_Piste.Texture)
            value = FichierTex.Name
            R_StrTmp = FichierTex.DirectoryName
            Ext = FichierTex.Extension
            NomFicPrinc = Mid(value, 1, Len(value) - Len(Ext))
            Gl_DirFic_TmpTexture = Gl_tmp_S_Piste.Texture

            S_Piste_Bmp_Texture = New Bitmap(Gl_DirFic_TmpTexture.Replace("\", "/"))
            ' Kept at form level because the click handler divides the preview width by it to map
            ' texture coordinates onto the preview.
            LargeurTexturePiste = S_Piste_Bmp_Texture.Width
            HauteurTexturePiste = S_Piste_Bmp_Texture.Height

            S_Piste_L_DimTex.Text = Trim(Str(LargeurTexturePiste)) & "x" & Trim(Str(HauteurTexturePiste))
            ' A new texture invalidates any earlier area choice. The area number resets to "--",
            ' the reference size clears, and the length, width and direction boxes are refreshed
            ' from the working copy.
            S_Piste_L_SNumTex.Text = "--"
            S_Piste_L_Dim_Ref.Text = ""
            S_Piste_Longueur.Text = PTrim_CStr(Gl_tmp_S_Piste.Longueur)
            S_Piste_Largeur.Text = PTrim_CStr(Gl_tmp_S_Piste.Largeur)
            S_Piste_Dir.Text = PTrim_CStr(Gl_tmp_S_Piste.Dir)

            ' Unlike the parking preview, this bitmap and its Graphics are not disposed, because
            ' the click handler draws on the same Graphics and assigns the same bitmap again.
            wPicBitmap = New Bitmap(S_Piste_PicAffTex.ClientRectangle.Width, S_Piste_PicAffTex.ClientRectangle.Height, Imaging.PixelFormat.Format32bppRgb)
            wPicBitmap_Graphics = Graphics.FromImage(wPicBitmap)

            S_Piste_graphics_Texture = Graphics.FromImage(S_Piste_Bmp_Texture)

            wPicBitmap_Graphics.DrawImage(S_Piste_Bmp_Texture, New Rectangle(0, 0, S_Piste_PicAffTex.ClientRectangle.Width, S_Piste_PicAffTex.ClientRectangle.Height), New Rectangle(0, 0, LargeurTexturePiste, HauteurTexturePiste), GraphicsUnit.Pixel)

            Gl_tmp_S_Piste.SNumTex = "--"
            S_Piste_L_SNumTex.Text = Gl_tmp_S_Piste.SNumTex
            S_Piste_L_Dim_Ref.Text = ""

            ' Draws with False and an empty array; the click handler makes the same call with True
            ' and the matched entry's fields.
            Frm_Route_Display_Piste_PicAffRef(NomFicPrinc, Gl_tmp_S_Piste.SNumTex, wPicBitmap_Graphics, LargeurTexturePiste, S_Piste_PicAffTex.ClientRectangle.Width, TabStr_Piste, False)
            S_Piste_PicAffTex.Image = wPicBitmap
            S_Piste_PicAffTex.Focus()
            S_Piste_graphics_Texture.Dispose()
            S_Piste_Bmp_Texture.Dispose()

            Gl_tmp_S_Piste.SNumTex = "--"
            S_Piste_L_SNumTex.Text = Gl_tmp_S_Piste.SNumTex
        End If
	End Sub

    ''' <summary>
    ''' Finds which texture area, listed in the "Pistes" ini section, contains the clicked point. It
    ''' copies that area's bounds, reference size and flag into the working copy and redraws the
    ''' preview with the area selected.
    ''' </summary>
    Private Sub S_Piste_PicAffTex_MouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles S_Piste_PicAffTex.MouseClick
        Dim xMouse, xmin, xmax As Double
        Dim yMouse, ymin, ymax As Double
        Dim SW_PlgAffTrouv As Boolean
        Dim FrmReff As Double
        Dim Int_tmp1 As Integer
        Dim Str_PisteRefTmp, Str_PisteRef, NomFichTex As String
        Dim TabStr_PisteRef(14) As String
        Dim FichierTex As FileInfo
        Dim R_StrTmp, Ext, NomFicPrinc As String


        xMouse = e.X
        yMouse = e.Y

        ' The base name is taken from the current texture path and must match the keys written for
        ' that texture, e.g. "Pistes1" for Pistes1.jpg.
        FichierTex = New FileInfo(Gl_tmp_S_Piste.Texture)
        NomFichTex = FichierTex.Name
        R_StrTmp = FichierTex.DirectoryName
        Ext = FichierTex.Extension
        NomFicPrinc = Mid(NomFichTex, 1, Len(NomFichTex) - Len(Ext))

        ' Nothing happens until a texture has been picked in this session.
        If bl_PisteTex_Trouv Then
            ' One factor from the widths scales both axes. With a 256-pixel preview and a
            ' 1024-pixel texture it is 0.25, so an entry "100;200;300;400;..." covers x 25 to 75
            ' and y 50 to 100 in the preview.
            FrmReff = S_Piste_PicAffTex.ClientRectangle.Width / LargeurTexturePiste
            SW_PlgAffTrouv = False
            ' Tries the 21 keys Name-00 to Name-20, skipping missing ones; the first rectangle
            ' containing the point wins because of Exit For.
            For Int_tmp1 = 0 To 20
                Str_PisteRefTmp = NomFicPrinc & "-" & Format(Int_tmp1, "00")
                Str_PisteRef = IniReadValue("Pistes", Str_PisteRefTmp, "", Base_Param)
                If Str_PisteRef <> "" Then
                    ' Fields 0 to 3 give the outer bounds in texture pixels used for the hit test.
                    ' The copy below also reads fields 4 to 10, so each entry needs at least 11
                    ' fields.
                    TabStr_PisteRef = Str_PisteRef.Split(";")

                    ymin = Val(TabStr_PisteRef(1)) * FrmReff
                    ymax = Val(TabStr_PisteRef(3)) * FrmReff

                    xmin = Val(TabStr_PisteRef(0)) * FrmReff
                    xmax = Val(TabStr_PisteRef(2)) * FrmReff

                    ' Bounds are inclusive, so a click exactly on an edge selects the area.
                    If xMouse >= xmin And xMouse <= xmax And yMouse >= ymin And yMouse <= ymax Then
                        Gl_tmp_S_Piste.SNumTex = Format(Int_tmp1, "00")
                        SW_PlgAffTrouv = True
                        Exit For
                    End If
                End If
            Next Int_tmp1

            ' TabStr_PisteRef still holds the matched entry, since the loop left immediately after
            ' the match.
            If SW_PlgAffTrouv Then
                With Gl_tmp_S_Piste
                    .XminExtern = Val(TabStr_PisteRef(0))
                    .YminExtern = Val(TabStr_PisteRef(1))
                    .XmaxExtern = Val(TabStr_PisteRef(2))
                    .YMaxExtern = Val(TabStr_PisteRef(3))
                    .XminIntern = Val(TabStr_PisteRef(4))
                    .YminIntern = Val(TabStr_PisteRef(5))
                    .XmaxIntern = Val(TabStr_PisteRef(6))
                    .YmaxIntern = Val(TabStr_PisteRef(7))
                    .LongueurRef = Val(TabStr_PisteRef(8))
                    .LargeurRef = Val(TabStr_PisteRef(9))
                    ' Field 10 is converted to a Byte, so it must parse to a value from 0 to 255.
                    .FlTransp = CByte(Val(TabStr_PisteRef(10)))

                    S_Piste_L_SNumTex.Text = Gl_tmp_S_Piste.SNumTex
                    S_Piste_L_Dim_Ref.Text = PTrim_CStr(Gl_tmp_S_Piste.LongueurRef) & " x " & PTrim_CStr(Gl_tmp_S_Piste.LargeurRef)

                End With

                Frm_Route_Display_Piste_PicAffRef(NomFicPrinc, Gl_tmp_S_Piste.SNumTex, wPicBitmap_Graphics, LargeurTexturePiste, S_Piste_PicAffTex.ClientRectangle.Width, TabStr_PisteRef, SW_PlgAffTrouv)
                S_Piste_PicAffTex.Image = wPicBitmap
                S_Piste_PicAffTex.Focus()

            End If

        End If
    End Sub


    Private Sub S_Piste_Longueur_Enter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles S_Piste_Longueur.Enter
        S_Piste_Longueur.SelectionStart = 0
        S_Piste_Longueur.SelectionLength = Len(S_Piste_Longueur.Text)
    End Sub

    Private Sub S_Piste_Longueur_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles S_Piste_Longueur.KeyDown
        Select Case e.KeyCode
            Case System.Windows.Forms.Keys.Return
                S_Piste_Longueur_Validating(Nothing, Nothing)

            Case System.Windows.Forms.Keys.Escape
                S_Piste_Longueur.Text = PTrim_CStr(Gl_tmp_S_Piste.Longueur)

        End Select
    End Sub

    ''' <summary>
    ''' Runway length is accepted from 300 to 3000 inclusive, e.g. 299.9 is rejected and 3000 is
    ''' accepted.
    ''' </summary>
    Private Sub S_Piste_Longueur_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles S_Piste_Longueur.Validating
        Dim RealVar As Double

        S_Piste_Longueur.Text = Trim(S_Piste_Longueur.Text)

        If IsNumeric(S_Piste_Longueur.Text) = True Then

            RealVar = PVal(S_Piste_Longueur.Text)

            If RealVar < 300.0# Or RealVar > 3000.0# Then
                GoTo gt1
            End If

            Gl_tmp_S_Piste.Longueur = PVal(S_Piste_Longueur.Text)
        Else
gt1:
            Gl_ResFicerr = AffErreur(1)
            If e IsNot Nothing Then e.Cancel = True

        End If
    End Sub

    Private Sub S_Piste_Largeur_Enter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles S_Piste_Largeur.Enter
        S_Piste_Largeur.SelectionStart = 0
        S_Piste_Largeur.SelectionLength = Len(S_Piste_Largeur.Text)
    End Sub

    Private Sub S_Piste_Largeur_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles S_Piste_Largeur.KeyDown
        Select Case e.KeyCode
            Case System.Windows.Forms.Keys.Return
                S_Piste_Largeur_Validating(Nothing, Nothing)

            Case System.Windows.Forms.Keys.Escape
                S_Piste_Largeur.Text = PTrim_CStr(Gl_tmp_S_Piste.Largeur)

        End Select
    End Sub

    ''' <summary>
    ''' Runway width is accepted from 10 to 300 inclusive.
    ''' </summary>
    Private Sub S_Piste_Largeur_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles S_Piste_Largeur.Validating
        Dim RealVar As Double

        S_Piste_Largeur.Text = Trim(S_Piste_Largeur.Text)

        If IsNumeric(S_Piste_Largeur.Text) = True Then

            RealVar = PVal(S_Piste_Largeur.Text)

            If RealVar < 10.0# Or RealVar > 300.0# Then
                GoTo gt1
            End If

            Gl_tmp_S_Piste.Largeur = PVal(S_Piste_Largeur.Text)
        Else
gt1:
            Gl_ResFicerr = AffErreur(1)
            If e IsNot Nothing Then e.Cancel = True

        End If
    End Sub

    Private Sub S_Piste_Dir_Enter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles S_Piste_Dir.Enter
        S_Piste_Dir.SelectionStart = 0
        S_Piste_Dir.SelectionLength = Len(S_Piste_Dir.Text)
    End Sub

    Private Sub S_Piste_Dir_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles S_Piste_Dir.KeyDown
        Select Case e.KeyCode
            Case System.Windows.Forms.Keys.Return
                S_Piste_Dir_Validating(Nothing, Nothing)

            Case System.Windows.Forms.Keys.Escape
                S_Piste_Dir.Text = PTrim_CStr(Gl_tmp_S_Piste.Dir)

        End Select
    End Sub

    ''' <summary>
    ''' Direction is accepted from 0 to 359.99. 360 is rejected, so a heading of 360 must be entered
    ''' as 0.
    ''' </summary>
    Private Sub S_Piste_Dir_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles S_Piste_Dir.Validating
        Dim RealVar As Double

        S_Piste_Dir.Text = Trim(S_Piste_Dir.Text)

        If IsNumeric(S_Piste_Dir.Text) = True Then

            RealVar = PVal(S_Piste_Dir.Text)

            If RealVar < 0.0# Or RealVar > 359.99 Then
                GoTo gt1
            End If

            Gl_tmp_S_Piste.Dir = PVal(S_Piste_Dir.Text)
        Else
gt1:
            Gl_ResFicerr = AffErreur(1)
            If e IsNot Nothing Then e.Cancel = True

        End If
    End Sub

    Private Sub S_Piste_Comments_Enter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles S_Piste_Comments.Enter
        S_Piste_Comments.SelectionStart = 0
        S_Piste_Comments.SelectionLength = Len(S_Piste_Comments.Text)
    End Sub

    Private Sub S_Piste_Comments_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles S_Piste_Comments.KeyDown
        Select Case e.KeyCode
            Case System.Windows.Forms.Keys.Return
                S_Piste_Comments_Validating(Nothing, Nothing)

            Case System.Windows.Forms.Keys.Escape
                S_Piste_Comments.Text = Gl_tmp_S_Piste.Comments

        End Select
    End Sub

    ''' <summary>
    ''' Runway comments are only trimmed; no check is made.
    ''' </summary>
    Private Sub S_Piste_Comments_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles S_Piste_Comments.Validating
        S_Piste_Comments.Text = Trim(S_Piste_Comments.Text)
        Gl_tmp_S_Piste.Comments = S_Piste_Comments.Text
    End Sub

	''' <summary>
	''' Closes without committing the line edit or clearing Gl_Frm_Route_Cancel.
	''' </summary>
	Private Sub Cmd_S_ligne_Cancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cmd_S_ligne_Cancel.Click
		Close()
	End Sub
	
	''' <summary>
	''' Same commit sequence as the runway OK button, but for the line object and its globals.
	''' </summary>
	Private Sub Cmd_S_Ligne_OK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cmd_S_Ligne_OK.Click
		Gl_TypeObjet = TypeObjet.E_Ligne
		Gl_S_Ligne = Gl_tmp_S_Ligne
		
		
		Gl_ini_Last_TypeObjet = Gl_TypeObjet
		Gl_ini_Last_S_Ligne = Gl_tmp_S_Ligne
		
		PInit_Last_Updated_Write_Rt()
        Gl_Frm_Route_Cancel = 0

        Close()
	End Sub
	


    ''' <summary>
    ''' The five line-type radio buttons map to Opt_Type 0 to 4. Only the newly checked button
    ''' writes, so the unchecking event of the previous one leaves the value alone.
    ''' </summary>
    Private Sub S_Ligne_Opt_Dot_W_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles S_Ligne_Opt_Dot_W.CheckedChanged

        If S_Ligne_Opt_Dot_W.Checked = True Then
            Gl_tmp_S_Ligne.Opt_Type = 0
        End If
    End Sub

    Private Sub S_Ligne_Opt_Dot_Y_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles S_Ligne_Opt_Dot_Y.CheckedChanged

        If S_Ligne_Opt_Dot_Y.Checked = True Then
            Gl_tmp_S_Ligne.Opt_Type = 1
        End If
    End Sub
    Private Sub S_Ligne_Opt_Plain_W_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles S_Ligne_Opt_Plain_W.CheckedChanged

        If S_Ligne_Opt_Plain_W.Checked = True Then
            Gl_tmp_S_Ligne.Opt_Type = 2
        End If
    End Sub
    Private Sub S_Ligne_Opt_Plain_Y_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles S_Ligne_Opt_Plain_Y.CheckedChanged

        If S_Ligne_Opt_Plain_Y.Checked = True Then
            Gl_tmp_S_Ligne.Opt_Type = 3
        End If
    End Sub
    Private Sub S_Ligne_Opt_Plain_DY_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles S_Ligne_Opt_Plain_DY.CheckedChanged

        If S_Ligne_Opt_Plain_DY.Checked = True Then
            Gl_tmp_S_Ligne.Opt_Type = 4
        End If
    End Sub

    Private Sub S_Ligne_Comments_Enter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles S_Ligne_Comments.Enter
        S_Ligne_Comments.SelectionStart = 0
        S_Ligne_Comments.SelectionLength = Len(S_Ligne_Comments.Text)
    End Sub

    Private Sub S_Ligne_Comments_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles S_Ligne_Comments.KeyDown
        Select Case e.KeyCode
            Case System.Windows.Forms.Keys.Return
                S_Ligne_Comments_Validating(Nothing, Nothing)

            Case System.Windows.Forms.Keys.Escape
                S_Ligne_Comments.Text = Gl_tmp_S_Ligne.Comments

        End Select
    End Sub

    ''' <summary>
    ''' Line comments are only trimmed; no check is made.
    ''' </summary>
    Private Sub S_Ligne_Comments_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles S_Ligne_Comments.Validating

        S_Ligne_Comments.Text = Trim(S_Ligne_Comments.Text)
        Gl_tmp_S_Ligne.Comments = S_Ligne_Comments.Text

    End Sub

    Private Sub S_Park_Rotation_Enter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles S_Park_Rotation.Enter
        S_Park_Rotation.SelectionStart = 0
        S_Park_Rotation.SelectionLength = Len(S_Park_Rotation.Text)
    End Sub

    Private Sub S_Park_Rotation_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles S_Park_Rotation.KeyDown
        Select Case e.KeyCode
            Case System.Windows.Forms.Keys.Return
                S_Park_Rotation_Validating(Nothing, Nothing)

            Case System.Windows.Forms.Keys.Escape
                S_Park_Rotation.Text = PTrim_CStr(Gl_tmp_S_Park.Rotation)

        End Select
    End Sub

    ''' <summary>
    ''' Rotation uses the same 0 to 359.99 range as the runway direction.
    ''' </summary>
    Private Sub S_Park_Rotation_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles S_Park_Rotation.Validating
        Dim RealVar As Double

        S_Park_Rotation.Text = Trim(S_Park_Rotation.Text)

        If IsNumeric(S_Park_Rotation.Text) = True Then

            RealVar = PVal(S_Park_Rotation.Text)

            If RealVar < 0.0# Or RealVar > 359.99 Then
                GoTo gt1
            End If

            Gl_tmp_S_Park.Rotation = PVal(S_Park_Rotation.Text)
        Else
gt1:
            Gl_ResFicerr = AffErreur(1)
            If e IsNot Nothing Then e.Cancel = True

        End If
    End Sub

    Private Sub S_TextureSol_Coeff_Enter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles S_TextureSol_Coeff.Enter
        S_TextureSol_Coeff.SelectionStart = 0
        S_TextureSol_Coeff.SelectionLength = Len(S_TextureSol_Coeff.Text)
    End Sub

    Private Sub S_TextureSol_Coeff_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles S_TextureSol_Coeff.KeyDown
        Select Case e.KeyCode
            Case System.Windows.Forms.Keys.Return
                S_TextureSol_Coeff_Validating(Nothing, Nothing)

            Case System.Windows.Forms.Keys.Escape
                S_TextureSol_Coeff.Text = PTrim_CStr(Gl_tmp_S_TextureSol.Coeff)

        End Select
    End Sub

    ''' <summary>
    ''' Accepts a coefficient greater than 0 and at most 5. The preview is redrawn before the new
    ''' value is stored, so S_TextureSol_Reaff_PicAffTex receives the old coefficient from the
    ''' working copy and the new one as separate arguments. Swapping the two lines would make them
    ''' equal.
    ''' </summary>
    Private Sub S_TextureSol_Coeff_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles S_TextureSol_Coeff.Validating
        Dim Realvar As Double

        S_TextureSol_Coeff.Text = Trim(S_TextureSol_Coeff.Text)

        If IsNumeric(S_TextureSol_Coeff.Text) = True Then

            Realvar = PVal(S_TextureSol_Coeff.Text)

            If Realvar <= 0 Or Realvar > 5 Then
                GoTo gt1
            End If

            S_TextureSol_Reaff_PicAffTex(Gl_tmp_S_TextureSol.DimTexture, Gl_tmp_S_TextureSol.DimTexture, Gl_tmp_S_TextureSol.Coeff, Realvar)
            Gl_tmp_S_TextureSol.Coeff = PVal(S_TextureSol_Coeff.Text)

        Else
gt1:
            Gl_ResFicerr = AffErreur(1)
            If e IsNot Nothing Then e.Cancel = True

        End If
    End Sub

    ''' <summary>
    ''' While Gl_Trt_Click_Init is 1 both surface handlers return at once, so radio states set under
    ''' that flag leave Type_Surface unchanged. Otherwise only the button becoming checked writes
    ''' its surface type.
    ''' </summary>
    Private Sub S_Planeur_Opt_Prairie_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles S_Planeur_Opt_Prairie.CheckedChanged
        If Gl_Trt_Click_Init = 1 Then Exit Sub
        If S_Planeur_Opt_Prairie.Checked = True Then
            Gl_tmp_S_Planeur.Type_Surface = E_Type_Surface.Prairie
        End If
    End Sub
    Private Sub S_Planeur_Opt_Asphalte_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles S_Planeur_Opt_Asphalte.CheckedChanged
        If Gl_Trt_Click_Init = 1 Then Exit Sub
        If S_Planeur_Opt_Asphalte.Checked = True Then
            Gl_tmp_S_Planeur.Type_Surface = E_Type_Surface.Asphalte
        End If
    End Sub

End Class
