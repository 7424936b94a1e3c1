' Draws the track rectangles stored for a reference image and fills one of six settings panels on
' this route form. The panels cover track, parking, line, glider, ground texture and forest. An
' option group sets gl_tmp_TypeObjet, and the OK button uses it to place the matching frame and
' then call its Display routine. Each Display routine copies fields of a gl_tmp_ record into
' controls; the texture panels also load images and draw onto bitmaps shown in picture boxes.
' Gl_Trt_Click_Init is shared across these routines: while it is 1, the type option handlers
' ignore check changes. The object-file routines convert a chosen file to a temporary 3D file,
' measure it, may open a viewer, then delete the temporary file.
Option Strict Off
Option Explicit On

Imports System.IO

Partial Public Class Frm_Route
	Inherits System.Windows.Forms.Form
	
	''' <summary>
	''' Reads up to 21 keys from the "Pistes" section, named from the file stem plus a two-digit
	''' index (stem "abc", index 3 gives "abc-03"). Each value found is scaled by DimPic/DimTex and
	''' drawn as a closed rectangle. The entry whose index text equals wSNumTex is drawn in red, its
	''' split fields are copied into ResTbStr, and blSNumTrouve is set. All other entries are drawn
	''' in white. Because the index is formatted "00", wSNumTex must also have two digits: "3" never
	''' matches, "03" does.
	''' </summary>
	Private Sub Frm_Route_Display_Piste_PicAffRef(ByRef wFileName_sans_extension As String, ByRef wSNumTex As String, ByRef g As Graphics, ByRef DimTex As Integer, ByRef DimPic As Integer, ByRef ResTbStr() As String, ByRef blSNumTrouve As Boolean)
		
		'Trace des parallélogrammes de toutes les pistes définies pour cette référence
		
        Dim iz As Integer
		Dim wCoeff As Double
		Dim x1 As Double
		Dim x2 As Double
		Dim y1 As Double
		Dim y2 As Double
		Dim wCle As String
		Dim wDim_Graphics As Integer
		Dim wStr_Res As String
		Dim PenR As Pen
		
		Dim tbPoint(4) As PointF
		Dim tbStr_Coord(14) As String
		
		blSNumTrouve = False
		
		' Image-to-picture scale: with DimPic 256 and DimTex 1024 this is 0.25, so the stored
		' value "100;200;300;400" gives x1=25, y2=50, x2=75, y1=100.
		wCoeff = DimPic / DimTex
		
		For iz = 0 To 20 Step 1
			wCle = wFileName_sans_extension & "-" & Format(iz, "00")
			wStr_Res = SYST.IniReadValue("Pistes", wCle, "", Base_Param)
			
			' Missing keys return the empty default and are skipped, so gaps in the index range
			' are allowed.
			If wStr_Res <> "" Then
				
				tbStr_Coord = wStr_Res.Split(";"c)
				
				x1 = Val(tbStr_Coord(0)) * wCoeff
				y2 = Val(tbStr_Coord(1)) * wCoeff
				x2 = Val(tbStr_Coord(2)) * wCoeff
				y1 = Val(tbStr_Coord(3)) * wCoeff
				
				' Five points for DrawLines: the fifth repeats the first to close the outline.
				tbPoint(0).X = CSng(x1)
				tbPoint(0).Y = CSng(y2)
				tbPoint(1).X = CSng(x1)
				tbPoint(1).Y = CSng(y1)
				tbPoint(2).X = CSng(x2)
				tbPoint(2).Y = CSng(y1)
				tbPoint(3).X = CSng(x2)
				tbPoint(3).Y = CSng(y2)
				tbPoint(4).X = CSng(x1)
				tbPoint(4).Y = CSng(y2)
				
				If Format(iz, "00") = wSNumTex Then
					'Piste retenue => trace en rouge
					blSNumTrouve = True
					'Renvoi des coordonnées de la piste sélectionnée
					For wDim_Graphics = 0 To UBound(tbStr_Coord)
						ResTbStr(wDim_Graphics) = tbStr_Coord(wDim_Graphics)
					Next wDim_Graphics
					' A new pen is made for each rectangle and disposed right after drawing.
					PenR = New Pen(Color.Red, 1)
				Else
					PenR = New Pen(Color.White, 1)
				End If
				
				g.DrawLines(PenR, tbPoint)
				PenR.Dispose()
			End If
		Next iz
		
	End Sub
	
	
	''' <summary>
	''' Shows the parking record. If its texture file exists, the image is scaled into S_Park_Pic
	''' and the theoretical resolution for the file stem is read from the "Parking_Taxiway" section.
	''' </summary>
	Private Sub Frm_Route_Display_S_Park()
		
		S_Park_Comments.Text = gl_tmp_S_Park.Comments
		S_Park_Resolution.Text = PTrim_CStr(gl_tmp_S_Park.Resolution)
		S_Park_Rotation.Text = PTrim_CStr(gl_tmp_S_Park.Rotation)

        S_Park_L_Texture.Text = gl_tmp_S_Park.Texture
		S_Park_L_Sizes.Text = ""
		
		' An empty texture is replaced by the default concrete texture. The label set above keeps
		' the empty value unless the file exists.
		If gl_tmp_S_Park.Texture = "" Then
            gl_tmp_S_Park.Texture = Sys_AddSlashDir(Base_Resource) & "Textures_Jpg\R_Beton1.jpg"
		End If
		If gl_tmp_S_Park.Texture <> "" Then
            If System.IO.File.Exists(gl_tmp_S_Park.Texture) Then
                S_Park_L_Texture.Text = gl_tmp_S_Park.Texture
                Dim fichier As System.IO.FileInfo = New System.IO.FileInfo(gl_tmp_S_Park.Texture)
                Dim wName As String
                Dim wFicDir As String
                Dim wExtension As String
                wName = fichier.Name
                wFicDir = fichier.DirectoryName
                wExtension = fichier.Extension
                ' Strips the extension by length: "R_Beton1.jpg" minus ".jpg" gives "R_Beton1",
                ' the key used below.
                Dim wFileName_sans_extension As String = Mid(wName, 1, Len(wName) - Len(wExtension))

                gl_DirFic_TmpTexture = gl_tmp_S_Park.Texture

                Dim wCoeffDim As Double
                ' A missing entry gives "0", and Val turns it into 0.
                wCoeffDim = Val(SYST.IniReadValue("Parking_Taxiway", wFileName_sans_extension, "0", Base_Param))
                S_Park_L_Resol_Theor.Text = PTrim_CStr(wCoeffDim)


                ' The loaded texture is only a source: it is drawn into a new bitmap sized to the
                ' picture box, then disposed.
                S_Park_Bmp_Texture = New Bitmap(gl_DirFic_TmpTexture.Replace("\", "/"))
                Dim wLargeur As Integer
                Dim wHauteur As Integer
                wLargeur = S_Park_Bmp_Texture.Width
                wHauteur = S_Park_Bmp_Texture.Height
                ' Str puts a leading space before positive numbers, hence Trim; a 512 by 256 image
                ' shows "512x256".
                S_Park_L_Sizes.Text = Trim(Str(wLargeur)) & "x" & Trim(Str(wHauteur))

                wPicBitmap = New Bitmap(S_Park_Pic.ClientRectangle.Width, S_Park_Pic.ClientRectangle.Height, System.Drawing.Imaging.PixelFormat.Format32bppRgb)

                wPicBitmap_Graphics = Graphics.FromImage(wPicBitmap)

                S_Park_graphics_Texture = Graphics.FromImage(S_Park_Bmp_Texture)
                ' Stretches the whole texture to the client area, so the aspect ratio is not kept.
                wPicBitmap_Graphics.DrawImage(S_Park_Bmp_Texture, New Rectangle(0, 0, S_Park_Pic.ClientRectangle.Width, S_Park_Pic.ClientRectangle.Height), New Rectangle(0, 0, wLargeur, wHauteur), GraphicsUnit.Pixel)

                ' The previous image is disposed before it is replaced, so repeated display does
                ' not hold old bitmaps.
                If S_Park_Pic.Image IsNot Nothing Then S_Park_Pic.Image.Dispose()
                S_Park_Pic.Image = wPicBitmap
                S_Park_Pic.Focus()
                S_Park_graphics_Texture.Dispose()
                S_Park_Bmp_Texture.Dispose()

                ' wPicBitmap is still shown by S_Park_Pic and must stay alive, so only its
                ' reference is dropped.
                wPicBitmap_Graphics.Dispose()
                wPicBitmap_Graphics = Nothing
                wPicBitmap = Nothing
            End If
        End If
    End Sub
	
	''' <summary>
	''' Selects the line-style option for Opt_Type 0 to 8; any other value changes no option and
	''' leaves the current selection.
	''' </summary>
	Private Sub Frm_Route_Display_S_Ligne()
		
		Select Case gl_tmp_S_Ligne.Opt_Type
			Case 0
				S_Ligne_Opt_Dot_W.Checked = True
			Case 1
				S_Ligne_Opt_Dot_Y.Checked = True
			Case 2
				S_Ligne_Opt_Plain_W.Checked = True
			Case 3
				S_Ligne_Opt_Plain_Y.Checked = True
			Case 4
				S_Ligne_Opt_Plain_DY.Checked = True
			Case 5
				S_Ligne_Opt_5.Checked = True
			Case 6
				S_Ligne_Opt_6.Checked = True
			Case 7
				S_Ligne_Opt_7.Checked = True
			Case 8
				S_Ligne_Opt_8.Checked = True
		End Select
		S_Ligne_Chk_Ferme.Checked = gl_tmp_S_Ligne.Chk_Ferme
        S_Ligne_Comments.Text = gl_tmp_S_Ligne.Comments
    End Sub
	
	''' <summary>
	''' Types other than the three listed leave the surface options unchanged.
	''' </summary>
	Private Sub Frm_Route_Display_S_Planeur()

        Select Case gl_tmp_S_Planeur.Type_Surface
            Case E_Type_Surface.Prairie
                S_Planeur_Opt_Prairie.Checked = True
            Case E_Type_Surface.Asphalte
                S_Planeur_Opt_Asphalte.Checked = True
            Case E_Type_Surface.Gazon
                S_Planeur_Opt_Gazon.Checked = True
        End Select
        S_Planeur_Comments.Text = gl_tmp_S_Planeur.Comments
		
	End Sub
	
	''' <summary>
	''' Scales the map bitmap into S_TextureSol_PicAffTex, marks the track center with a cross, and
	''' works out the largest allowed texture size with its pixel coefficient. It then draws the
	''' texture cut rectangle: a centered default for a new route, or the stored route points
	''' otherwise.
	''' </summary>
	Private Sub Frm_Route_Display_S_Texturesol()
		'Affichage de l'image référence se mettre aux dimensions de la
		'plage définie sur l'écran (coeff de reduction)
		
		Dim Dim_Pt_Temp As Integer
		Dim z1, z2 As Double
		Dim x1, y1, x2, y2 As Double
		Dim zx_Actuel As Double
		Dim zy_Actuel As Double
		Dim i As Integer
		Dim tb_Ind_Pt_i As Integer
		Dim tb_Ind_Pt_f As Integer
		Dim iInd_cds As Integer
		Dim wCoeffMax As Double
		Dim wWidth As Integer
		Dim wHeight As Integer
		Dim wTransp As Short
		
		Dim Tb_Points(4) As PointF
		
		wTransp = gl_tmp_S_TextureSol.Transp
		
		' 0, 64, 96, 128, 160 and 192 each have their own option; any other value, such as 255 or
		' 100, selects the 256 option.
		Select Case wTransp
			Case 0
				opt_S_textureSol_Transp_0.Checked = True
			Case 64
				opt_S_textureSol_Transp_64.Checked = True
			Case 96
				Opt_S_textureSol_Transp_96.Checked = True
			Case 128
				Opt_S_textureSol_Transp_128.Checked = True
			Case 160
				Opt_S_textureSol_Transp_160.Checked = True
			Case 192
				Opt_S_textureSol_Transp_192.Checked = True
			Case Else
				Opt_S_textureSol_Transp_256.Checked = True
		End Select
		
		S_TextureSol_L_DimImage.Text = "L" & Trim(Str(gl_Pro_LargeurBmpIn)) & " x H" & Trim(Str(gl_Pro_HauteurBmpIn))
		S_TextureSol_DimTexture.Text = Trim(Str(gl_tmp_S_TextureSol.DimTexture))
		S_TextureSol_Comments.Text = gl_tmp_S_TextureSol.Comments
		S_TextureSol_Coeff.Text = PTrim_CStr(gl_tmp_S_TextureSol.Coeff)
		
		'***************************************************
		If gl_Pro_LargeurBmpIn > gl_Pro_HauteurBmpIn Then
			wWidth = gl_Pro_LargeurBmpIn
		Else
			wWidth = gl_Pro_HauteurBmpIn
		End If
		
		' One factor, based on the picture width and the larger map side, keeps proportions: for a
		' 400-wide box and a 2000x1000 map it is 0.2, giving 400x200.
		wCoeffReduc = (S_TextureSol_PicAffTex.ClientRectangle.Width / wWidth)
		
		wWidth = wCoeffReduc * gl_Pro_LargeurBmpIn
		' Clamps round-up overshoot from the Integer assignment to the box size.
		If wWidth > S_TextureSol_PicAffTex.ClientRectangle.Width Then
			wWidth = S_TextureSol_PicAffTex.ClientRectangle.Width
		End If
		wHeight = wCoeffReduc * gl_Pro_HauteurBmpIn
		If wHeight > S_TextureSol_PicAffTex.ClientRectangle.Height Then
			wHeight = S_TextureSol_PicAffTex.ClientRectangle.Height
		End If
		
		' The picture box is resized to the scaled map, so later clamps to its client size use
		' these values.
		S_Texture_Sol_Bitmap = New Bitmap(wWidth, wHeight, Imaging.PixelFormat.Format32bppRgb)
		S_TextureSol_PicAffTex.Width = wWidth
		S_TextureSol_PicAffTex.Height = wHeight
		
		Gl_Graphics_S_Texture_Sol_Bitmap = Graphics.FromImage(S_Texture_Sol_Bitmap)
		Gl_Graphics_S_Texture_Sol_Bitmap.DrawImage(gl_Bitmap_Carte, New Rectangle(0, 0, S_TextureSol_PicAffTex.ClientRectangle.Width, S_TextureSol_PicAffTex.ClientRectangle.Height), New Rectangle(0, 0, gl_Pro_LargeurBmpIn, gl_Pro_HauteurBmpIn), GraphicsUnit.Pixel)
		
		'Affichage réduit centre de rotation piste actuelle
		zx_Actuel = gl_Pro_XCenterTrack * wCoeffReduc
		zy_Actuel = gl_Pro_YCenterTrack * wCoeffReduc
		' A 10-pixel cross around the scaled track center.
		Gl_Graphics_S_Texture_Sol_Bitmap.DrawLine(PenBase_White, CSng((zx_Actuel - 5)), CSng(zy_Actuel), CSng((zx_Actuel + 5)), CSng(zy_Actuel))
		Gl_Graphics_S_Texture_Sol_Bitmap.DrawLine(PenBase_White, CSng(zx_Actuel), CSng((zy_Actuel - 5)), CSng(zx_Actuel), CSng((zy_Actuel + 5)))
		
		'********************************************************
		'Calcul Resolution maxi possible (256, 512, 1024, 2048)
		'Calcul mini du maxi de la Texture (entre le Centre image et coté le + proche du bord du bmp
		z1 = Math.Min(CDbl(gl_Pro_XCenterTrack), CDbl(gl_Pro_YCenterTrack))
		x1 = gl_Pro_LargeurBmpIn - gl_Pro_XCenterTrack
		y1 = gl_Pro_HauteurBmpIn - gl_Pro_YCenterTrack
		z2 = Math.Min(CDbl(x1), CDbl(y1))
		
		'NB. Le Mini possible est déjà testé à réception (seul DimResMax le plus grand possible est recherché)
		wCoeffMax = z1 + z2
		DimResMaxTexture = 0
		' z1 is reused as the loop counter, giving 256, 512, 1024 and 2048. The largest size below
		' the span is kept: for a span of 2000, 1024 is kept and 2048 ends the loop.
		For z1 = 1 To 4
			Dim_Pt_Temp = 2 ^ (7 + z1)
			If wCoeffMax <= CDbl(Dim_Pt_Temp) Then
				' Sortie sur le premier coeff inférieur au coeff theorique max
				Exit For
			Else
				DimResMaxTexture = Dim_Pt_Temp
			End If
		Next z1
		
		' Pixels per texture unit at that size: 2000/1024 = 1.953125.
		wCoeffMax = wCoeffMax / DimResMaxTexture
		
		S_TextureSol_L_DimMaxPossible.Text = "Max. possible= " & Trim(Str(DimResMaxTexture))

        ' Only a new route takes the computed size and coefficient; an existing route keeps its
        ' stored values in the fields.
        If Sais_FlNewRt = 1 Then
			'Si nouvelle route => on ajoute un rectangle centré
			gl_tmp_S_TextureSol.DimTexture = DimResMaxTexture
			S_TextureSol_DimTexture.Text = Trim(Str(DimResMaxTexture))
			gl_tmp_S_TextureSol.Coeff = wCoeffMax
			S_TextureSol_Coeff.Text = PTrim_CStr(gl_tmp_S_TextureSol.Coeff)
		End If
		
		S_Texture_LCoeffMax.Text = "Coeff. max: " & PTrim_CStr(wCoeffMax)
		
		If Sais_FlNewRt = 1 Then
			' Centers a square of side DimTexture×Coeff in the full map, with corners clamped at
			' 0. In the example, (3000-2000)/2 = 500 and (2000-2000)/2 = 0, so the corners are
			' (500,0) and (2499,1999).
			z1 = Mth_PartEnt(CDbl((gl_Pro_LargeurBmpIn - (DimResMaxTexture * gl_tmp_S_TextureSol.Coeff)) / 2))
			If z1 < 0 Then z1 = 0
			z2 = Mth_PartEnt(CDbl((gl_Pro_HauteurBmpIn - (DimResMaxTexture * gl_tmp_S_TextureSol.Coeff)) / 2))
			If z2 < 0 Then z2 = 0
			x2 = z1 + (DimResMaxTexture * gl_tmp_S_TextureSol.Coeff) - 1
			y2 = z2 + (DimResMaxTexture * gl_tmp_S_TextureSol.Coeff) - 1
			
			' Sais_Points_TextureSol keeps the two corners in full map pixels; only Tb_Points is
			' scaled for display.
			Sais_Points_TextureSol(0).X = CSng(z1)
			Sais_Points_TextureSol(0).Y = CSng(z2)
			Sais_Points_TextureSol(1).X = CSng(x2)
			Sais_Points_TextureSol(1).Y = CSng(y2)
			
			' Each corner is scaled by wCoeffReduc and kept within the picture box.
			z1 = z1 * wCoeffReduc
			If z1 > S_TextureSol_PicAffTex.ClientRectangle.Width Then z1 = S_TextureSol_PicAffTex.ClientRectangle.Width
			x2 = x2 * wCoeffReduc
			If x2 > S_TextureSol_PicAffTex.ClientRectangle.Width Then x2 = S_TextureSol_PicAffTex.ClientRectangle.Width
			
			z2 = z2 * wCoeffReduc
            If z2 > S_TextureSol_PicAffTex.ClientRectangle.Height Then z2 = S_TextureSol_PicAffTex.ClientRectangle.Height
			y2 = y2 * wCoeffReduc
			If y2 > S_TextureSol_PicAffTex.ClientRectangle.Height Then y2 = S_TextureSol_PicAffTex.ClientRectangle.Height
			
			Tb_Points(0).X = CSng(z1)
			Tb_Points(0).Y = CSng(z2)
			Tb_Points(1).X = CSng(z1)
			Tb_Points(1).Y = CSng(y2)
			Tb_Points(2).X = CSng(x2)
			Tb_Points(2).Y = CSng(y2)
			Tb_Points(3).X = CSng(x2)
			Tb_Points(3).Y = CSng(z2)
			Tb_Points(4).X = CSng(z1)
			Tb_Points(4).Y = CSng(z2)
			
			Gl_Graphics_S_Texture_Sol_Bitmap.DrawLines(PenBase_Blue, Tb_Points)
		Else
			'Affichage rectangle de découpe de la texture
            tb_Ind_Pt_i = Sais_TbRt(Sais_RtPtrEnCours).PtrDeb
			tb_Ind_Pt_f = Sais_TbRt(Sais_RtPtrEnCours).PtrFin
			
			'iInd_cds = Index tableau de recup des coordonnées actuelles des points
			iInd_cds = 0
            ' The first route point is the first corner. For each later point, an X or Y that
            ' differs from it is stored as the opposite corner, so the corners come from the
            ' rectangle's own vertices.
            For i = tb_Ind_Pt_i To tb_Ind_Pt_f
                If iInd_cds = 0 Then
                    Sais_Points_TextureSol(0).X = Sais_TbRtPt(i).X
                    Sais_Points_TextureSol(0).Y = Sais_TbRtPt(i).Y
                Else
                    If Sais_TbRtPt(i).X <> Sais_Points_TextureSol(0).X Then
                        Sais_Points_TextureSol(1).X = Sais_TbRtPt(i).X
                    End If
                    If Sais_TbRtPt(i).Y <> Sais_Points_TextureSol(0).Y Then
                        Sais_Points_TextureSol(1).Y = Sais_TbRtPt(i).Y
                    End If
                End If
                ' Display copies are scaled and clamped to the box, the same way as for a new
                ' route.
                Tb_Points(iInd_cds).X = CSng(Sais_TbRtPt(i).X * wCoeffReduc)
                If Tb_Points(iInd_cds).X > S_TextureSol_PicAffTex.ClientRectangle.Width Then Tb_Points(iInd_cds).X = S_TextureSol_PicAffTex.ClientRectangle.Width
                Tb_Points(iInd_cds).Y = CSng(Sais_TbRtPt(i).Y * wCoeffReduc)
                If Tb_Points(iInd_cds).Y > S_TextureSol_PicAffTex.ClientRectangle.Height Then Tb_Points(iInd_cds).Y = S_TextureSol_PicAffTex.ClientRectangle.Height

                iInd_cds = iInd_cds + 1
            Next i
			' Recopie 1er point en position n° 4 (+que 3 points)
			Tb_Points(iInd_cds) = Tb_Points(0)
			Gl_Graphics_S_Texture_Sol_Bitmap.DrawLines(PenBase_Blue, Tb_Points)
		End If
		
		' The drawn bitmap is shown; Gl_Graphics_S_Texture_Sol_Bitmap stays open on it after this
		' sub.
		S_TextureSol_PicAffTex.Image = S_Texture_Sol_Bitmap
    End Sub
	
	Private Sub Frm_Route_Display_S_Foret()
		
		' Any density other than dense or medium, including unset, shows as low.
		Select Case gl_tmp_S_Foret.Opt_Densite
            Case Pop_Densite.E_Dense
                S_Foret_Opt_Pop_Dense.Checked = True
            Case Pop_Densite.E_Moy
                S_Foret_Opt_Pop_Moy.Checked = True
            Case Else
                S_Foret_Opt_Pop_Faible.Checked = True
        End Select
		S_Foret_Chk_Feuillus.Checked = gl_tmp_S_Foret.Chk_Feuillus
		S_Foret_Chk_Coniferes.Checked = gl_tmp_S_Foret.Chk_Coniferes
		S_Foret_Pc_Feuillus.Text = PTrim_CStr(gl_tmp_S_Foret.Pc_Feuillus)
		S_Foret_Pc_Coniferes.Text = PTrim_CStr(gl_tmp_S_Foret.PC_Coniferes)
		S_Foret_Haut_Moy_Feuillus.Text = PTrim_CStr(gl_tmp_S_Foret.Haut_Moy_Feuillus)
		S_Foret_Haut_Moy_Coniferes.Text = PTrim_CStr(gl_tmp_S_Foret.Haut_Moy_Coniferes)
		S_Foret_Comments.Text = gl_tmp_S_Foret.Comments
	End Sub
	
	''' <summary>
	''' Makes the frame for the current type visible. Any type outside the five listed, forest
	''' included, falls to the forest frame, matching the OK dispatch below.
	''' </summary>
	Private Sub Frm_Route_Place_sur_Form()
		
		Select Case gl_tmp_TypeObjet
			Case TypeObjet.E_Piste
				Place_Frame_Dans_Window((S_Piste))
				S_Piste.Visible = True
			Case TypeObjet.E_Park
				Place_Frame_Dans_Window((S_Park))
				S_Park.Visible = True
			Case TypeObjet.E_Ligne
				Place_Frame_Dans_Window((S_Ligne))
				S_Ligne.Visible = True
			Case TypeObjet.E_Planeur
				Place_Frame_Dans_Window((S_Planeur))
				S_Planeur.Visible = True
			Case TypeObjet.E_TextureSol
				Place_Frame_Dans_Window((S_TextureSol))
                S_TextureSol.Visible = True
            Case Else
                Place_Frame_Dans_Window((S_Foret))
                S_Foret.Visible = True
        End Select
	End Sub
	
	''' <summary>
	''' CheckedChanged fires both for the option being cleared and for the one being set; the
	''' Checked test lets only the newly set option write the type.
	''' </summary>
	Private Sub Opt_Piste_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Opt_Piste.CheckedChanged
		
        If Gl_Trt_Click_Init = 1 Then
            Exit Sub
        End If
		If Opt_Piste.Checked Then gl_tmp_TypeObjet = TypeObjet.E_Piste
	End Sub
	
	Private Sub Opt_Park_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Opt_Park.CheckedChanged
		
        If Gl_Trt_Click_Init = 1 Then
            Exit Sub
        End If
		If Opt_Park.Checked Then gl_tmp_TypeObjet = TypeObjet.E_Park
	End Sub
	
	Private Sub Opt_Ligne_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Opt_Ligne.CheckedChanged
		
        If Gl_Trt_Click_Init = 1 Then
            Exit Sub
        End If
		If Opt_Ligne.Checked Then gl_tmp_TypeObjet = TypeObjet.E_Ligne
	End Sub
	
	Private Sub Opt_Planeur_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Opt_Planeur.CheckedChanged
		
        If Gl_Trt_Click_Init = 1 Then
            Exit Sub
        End If
		If Opt_Planeur.Checked Then gl_tmp_TypeObjet = TypeObjet.E_Planeur
	End Sub
	
	Private Sub Opt_TextureSol_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Opt_TextureSol.CheckedChanged
		
        If Gl_Trt_Click_Init = 1 Then
            Exit Sub
        End If
		If OPT_TextureSol.Checked Then gl_tmp_TypeObjet = TypeObjet.E_TextureSol
	End Sub
	
	Private Sub Opt_Foret_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Opt_Foret.CheckedChanged
		
        If Gl_Trt_Click_Init = 1 Then
            Exit Sub
        End If
		If opt_Foret.Checked Then gl_tmp_TypeObjet = TypeObjet.E_Foret
	End Sub
	
	''' <summary>
	''' Leaves the flag at 1, so the type handlers above ignore any check change raised from here
	''' on.
	''' </summary>
	Private Sub Cmd_Opt_Surf_Cancel_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Cmd_Opt_Surf_Cancel.Click
		
        Gl_Trt_Click_Init = 1
		Me.Close()
	End Sub
	
	Private Sub Cmd_Opt_Surf_OK_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Cmd_Opt_Surf_OK.Click
		
		' The option frame is hidden and the chosen frame placed before its controls are filled.
		Fram_Opt_Surf_Tot.Visible = False
        ' The flag is held at 1 while the chosen frame is filled, then cleared at the end of this sub.
        Gl_Trt_Click_Init = 1
		
		Frm_Route_Place_sur_Form()

        Select Case gl_tmp_TypeObjet
            Case TypeObjet.E_Piste
                Frm_Route_Display_S_Piste()
            Case TypeObjet.E_Park
                Frm_Route_Display_S_Park()
            Case TypeObjet.E_Ligne
                Frm_Route_Display_S_Ligne()
            Case TypeObjet.E_Planeur
                Frm_Route_Display_S_Planeur()
            Case TypeObjet.E_TextureSol
                Frm_Route_Display_S_Texturesol()
            Case Else
                Frm_Route_Display_S_Foret()
        End Select
        Gl_Trt_Click_Init = 0
	End Sub
	
	''' <summary>
	''' Commits the glider record as the current object and as the last-used values, writes them,
	''' and clears the cancel flag before closing.
	''' </summary>
	Private Sub Cmd_S_Planeur_OK_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Cmd_S_Planeur_OK.Click
		
		gl_TypeObjet = TypeObjet.E_Planeur
        gl_S_Planeur = gl_tmp_S_Planeur

        gl_ini_Last_TypeObjet = gl_TypeObjet
        gl_ini_Last_S_Planeur = gl_tmp_S_Planeur

        Call PInit_Last_Updated_Write_Rt()
        gl_Frm_Route_Cancel = 0
		Me.Close()
	End Sub
	
	Private Sub Cmd_S_Planeur_Cancel_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Cmd_S_Planeur_Cancel.Click
		
		Me.Close()
	End Sub
	
	''' <summary>
	''' Selecting all the text on entry lets typing replace it.
	''' </summary>
	Private Sub S_Planeur_Comments_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles S_Planeur_Comments.Enter
		
		S_Planeur_Comments.SelectionStart = 0
		S_Planeur_Comments.SelectionLength = Len(S_Planeur_Comments.Text)
	End Sub
	
	''' <summary>
	''' Enter commits by calling the validating handler directly, which does not use its arguments.
	''' Escape restores the text last committed to the record.
	''' </summary>
	Private Sub S_Planeur_Comments_KeyDown(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles S_Planeur_Comments.KeyDown
		Dim KeyCode As Short = eventArgs.KeyCode
		
		Select Case KeyCode
			Case System.Windows.Forms.Keys.Enter
                S_Planeur_Comments_Validating(Nothing, Nothing)
            Case System.Windows.Forms.Keys.Escape
                S_Planeur_Comments.Text = gl_tmp_S_Planeur.Comments
        End Select
		
	End Sub
	
	Private Sub S_Planeur_Comments_Validating(ByVal eventSender As System.Object, ByVal eventArgs As System.ComponentModel.CancelEventArgs) Handles S_Planeur_Comments.Validating
		
		S_Planeur_Comments.Text = Trim(S_Planeur_Comments.Text)
		gl_tmp_S_Planeur.Comments = S_Planeur_Comments.Text
	End Sub
	
	Private Sub Cmd_S_Objet_Cancel_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Cmd_S_Objet_Cancel.Click
		
		Me.Close()
	End Sub
	
	''' <summary>
	''' Opens the folder dialog at the last scanned folder, or at Base_Path if that folder no longer
	''' exists. On OK it lists .X and .CX files from the chosen folder; the list is cleared before
	''' the dialog either way.
	''' </summary>
	Private Sub Cmd_S_Objet_Change_Repertoire_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Cmd_S_Objet_Change_Repertoire.Click
		Dim DirSelect As New FolderBrowserDialog()
		
		DirSelect.Description = "Recherche répertoire fichiers DirectX"
		
		S_Objet_FileList.Items.Clear()
		
		If System.IO.Directory.Exists(Gl_Dir_a_ScruterDX) Then
			DirSelect.SelectedPath = Gl_Dir_a_ScruterDX
		Else
			DirSelect.SelectedPath = Base_Path
		End If
		
		If DirSelect.ShowDialog = System.Windows.Forms.DialogResult.OK Then
			On Error Resume Next
			S_Objet_L_repertoire.Text = Sys_AddSlashDir(DirSelect.SelectedPath)
			Gl_Dir_a_ScruterDX = DirSelect.SelectedPath
			
			S_Objet_FileList.Pattern = "*.X;*.CX"
			S_Objet_FileList.Path = S_Objet_L_repertoire.Text
		End If
		
		S_Objet_FileList.Refresh()
	End Sub
	
	''' <summary>
	''' Converts the selected file to gl_DirFic_Tmp3D. On success it shows the X, Y and Z sizes and,
	''' if 3D view is enabled, runs the viewer command. On failure it reports error 35 and clears
	''' the file path.
	''' </summary>
	Private Sub S_Objet_FileList_Click(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles S_Objet_FileList.Click
		
		' Quand avec le DirListBox, on sélectionne un fichier => verif si fichier DX
		' Si oui le projeter ...
        If S_Objet_FileList.Items.Count = 0 OrElse S_Objet_FileList.SelectedIndex < 0 Then
            Exit Sub
        End If

        System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.WaitCursor

		Gl_File_a_ScruterDX = S_Objet_FileList.Items(S_Objet_FileList.SelectedIndex)
		S_objet_DirFicObjet.Text = Sys_AddSlashDir(Gl_Dir_a_ScruterDX) & Gl_File_a_ScruterDX
		
		gl_tmp_S_Objet.DirFicObjet = Sys_AddSlashDir(Gl_Dir_a_ScruterDX) & Gl_File_a_ScruterDX
		
		Dim swErr As Integer
        Dim wIShellErr As Integer
        Dim wComDX As String
		
		Dim wDimX, wDimY, wDimZ As Double
		
        ' swErr is set by the conversion; only 0 counts as success.
        XConvDX(gl_tmp_S_Objet.DirFicObjet, True, gl_DirFic_Tmp3D, swErr)
		
		If swErr = 0 Then
			' OK => Calcul des dimensions d'objet
            Calc_Aff_dim_objet(wDimX, wDimY, wDimZ)
            S_Objet_L_X.Text = "X: " & PTrim_CStr(wDimX)
            S_Objet_L_Y.Text = "Y: " & PTrim_CStr(wDimY)
            S_Objet_L_Z.Text = "Z: " & PTrim_CStr(wDimZ)

            Call Me.Refresh()

            'Affichage Image objet avec X_Viewer (Directx)
            If Gl_Ini_ChkVisu3D Then
                ' The temporary file path is passed on the command line; Shell with Wait True
                ' blocks this handler until the viewer exits.
                wComDX = """xviewer.exe"" -FileInput:" & gl_DirFic_Tmp3D
                ' exécute la commande tape format x
                wIShellErr = Shell(wComDX, AppWinStyle.NormalFocus, True)
            End If
            Call Me.Refresh()

        Else
            Call AffErreur(35)
            S_objet_DirFicObjet.Text = ""
            gl_tmp_S_Objet.DirFicObjet = ""
        End If
		
        ' Cleanup runs on both paths, so the tables and the temporary file do not outlive this
        ' click.
        Deallocate_TablesDX()
		If File.Exists(gl_DirFic_Tmp3D) = True Then
			File.Delete(gl_DirFic_Tmp3D)
			System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default
		End If
	End Sub
	
	''' <summary>
	''' Saves the 3D view choice at once in the "AptCndrX" section as the byte value of the Boolean,
	''' formatted by Str.
	''' </summary>
	Private Sub Chk_Visu3D_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Chk_Visu3D.CheckedChanged
		Dim a As Integer
        gl_Ini_ChkVisu3D = Chk_Visu3D.Checked

        a = WritePrivateProfileString("AptCndrX", "Visu3D", Str(CByte(gl_Ini_ChkVisu3D)), Base_ini)

    End Sub
	
	Private Sub S_Objet_CoeffDim_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles S_Objet_CoeffDim.Enter
		
		S_Objet_CoeffDim.SelectionStart = 0
		S_Objet_CoeffDim.SelectionLength = Len(S_Objet_CoeffDim.Text)
	End Sub
	
	''' <summary>
	''' Enter commits through the validating handler; Escape shows the stored coefficient again in
	''' its formatted form.
	''' </summary>
	Private Sub S_Objet_CoeffDim_KeyDown(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles S_Objet_CoeffDim.KeyDown
		Dim KeyCode As Short = eventArgs.KeyCode
		
		Select Case KeyCode
			Case System.Windows.Forms.Keys.Enter
                S_Objet_CoeffDim_Validating(Nothing, Nothing)
            Case System.Windows.Forms.Keys.Escape
                S_Objet_CoeffDim.Text = PTrim_CStr(gl_tmp_S_Objet.CoeffDim)
		End Select		
	End Sub

End Class
