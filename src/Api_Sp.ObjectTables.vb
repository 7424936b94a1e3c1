' Copies one parsed object file from the Gl_ tables into the cumulative Api_ tables, so that
' several loaded objects can live side by side. A first pass over Gl_TreeDX merges materials into
' the shared Api_TbMaterialDX list and rewrites the PtrDeb of material nodes, and of reference
' nodes that follow a reference, to an index in that list. A second pass adds an Api_TbObjetsDX
' record for the file and appends selected nodes, with their data, to Api_TreeDX and the matching
' Api_ data tables. For mesh data it points each copied node at a freshly appended Api_ record.
' The order matters: the second pass copies nodes already rewritten by the first, so copied
' material nodes index Api_TbMaterialDX. Every append follows the same steps: call the matching
' Api_Sp_Redim_ helper, raise the JMax counter, then write at JMax.
Option Strict Off
Option Explicit On
Partial Module Api_Sp
	
	
	
	
	'================================================================================
	Public Sub Api_Sp_Stocke_Objet(ByRef DirFicObjet As String)
		
		'stocke les trees X d'un fichier objet en api_treedx
		
		Dim Pa As VARIABLE.st_wMaterial
		' Index in the working list of an earlier material from this file that is identical to the
		' current one; read only when Iaw is True.
		Dim Iah As Integer
		' True once the duplicate search finds an identical earlier material in this file.
		Dim Iaw As Boolean
		
		' Loop variables are reused with different meanings in each branch; J in particular serves
		' as both a count and an index.
		Dim I, J, K, L1, L2 As Integer
		Dim M, N, O, P, Q, R, S As Integer
		Dim T, U, V, W, X, Y, Z As Integer
		
		
		'memo materiaux temporaires
		'--------------------------
		VARIABLE.Api_Jmax_wTbMaterial = -1
		
		
		
		'charge les materiaux du fichier objet
		'-------------------------------------
		For I = 0 To VARIABLE.Gl_JMax_TreeDX
			' Node 0 is never processed in either pass; this also keeps I - 1 a valid index in the
			' reference branch.
			If I <> 0 Then
				Select Case VARIABLE.Gl_TreeDX(I).PtrMotsReserves
					
					Case STR_TE.matereau
						
						' N is the first of eleven consecutive values in Gl_DBlesDX for this
						' material, read as N to N + 10.
						N = VARIABLE.Gl_TreeDX(I).PtrDeb
						
						
						'remplissage de Pa
						Pa.NomInterne = VARIABLE.Gl_TreeDX(I).Nom
						Pa.PtrApi_TbMat = -1 'fait plus bas
						Pa.PtrDansObjet = -1 'num materiau de l'objet dans la tb des materiaux
						
						' Texture stays empty unless the very next node is a textures node; the
						' name is lowercased, so texture comparisons below ignore case.
						Pa.R.Texture = ""
						Pa.R.Champ1 = VARIABLE.Gl_DBlesDX(N)
						Pa.R.Champ2 = VARIABLE.Gl_DBlesDX(N + 1)
						Pa.R.Champ3 = VARIABLE.Gl_DBlesDX(N + 2)
						Pa.R.Champ4 = VARIABLE.Gl_DBlesDX(N + 3)
						Pa.R.Champ5 = VARIABLE.Gl_DBlesDX(N + 4)
						Pa.R.Champ6 = VARIABLE.Gl_DBlesDX(N + 5)
						Pa.R.Champ7 = VARIABLE.Gl_DBlesDX(N + 6)
						Pa.R.Champ8 = VARIABLE.Gl_DBlesDX(N + 7)
						Pa.R.Champ9 = VARIABLE.Gl_DBlesDX(N + 8)
						Pa.R.Champ10 = VARIABLE.Gl_DBlesDX(N + 9)
						Pa.R.Champ11 = VARIABLE.Gl_DBlesDX(N + 10)
						' Guard so that I + 1 never reads past the last node.
						If I <> VARIABLE.Gl_JMax_TreeDX Then
							If VARIABLE.Gl_TreeDX(I + 1).PtrMotsReserves = STR_TE.textures Then
								Pa.R.Texture = VARIABLE.Gl_ChainesDX(VARIABLE.Gl_TreeDX(I + 1).PtrDeb).ToLower
							End If
						End If
						
						'verif doublon par rapport aux materiaux deja presents dans le fichier objet
						Iaw = False
						' A material matches within the file only if its name, texture and all
						' eleven values are equal; the search stops at the first match.
						If VARIABLE.Api_Jmax_wTbMaterial <> -1 Then
							For J = 0 To VARIABLE.Api_Jmax_wTbMaterial
								If Pa.NomInterne = VARIABLE.Api_wTbMaterial(J).NomInterne Then
									If Pa.R.Texture = VARIABLE.Api_wTbMaterial(J).R.Texture Then
										If Pa.R.Champ1 = VARIABLE.Api_wTbMaterial(J).R.Champ1 Then
											If Pa.R.Champ2 = VARIABLE.Api_wTbMaterial(J).R.Champ2 Then
												If Pa.R.Champ3 = VARIABLE.Api_wTbMaterial(J).R.Champ3 Then
													If Pa.R.Champ4 = VARIABLE.Api_wTbMaterial(J).R.Champ4 Then
														If Pa.R.Champ5 = VARIABLE.Api_wTbMaterial(J).R.Champ5 Then
															If Pa.R.Champ6 = VARIABLE.Api_wTbMaterial(J).R.Champ6 Then
																If Pa.R.Champ7 = VARIABLE.Api_wTbMaterial(J).R.Champ7 Then
																	If Pa.R.Champ8 = VARIABLE.Api_wTbMaterial(J).R.Champ8 Then
																		If Pa.R.Champ9 = VARIABLE.Api_wTbMaterial(J).R.Champ9 Then
																			If Pa.R.Champ10 = VARIABLE.Api_wTbMaterial(J).R.Champ10 Then
																				If Pa.R.Champ11 = VARIABLE.Api_wTbMaterial(J).R.Champ11 Then
																					Iaw = True
																					Iah = J
																					Exit For 'trouve
																				End If
																			End If
																		End If
																	End If
																End If
															End If
														End If
													End If
												End If
											End If
										End If
									End If
								End If
							Next J
						End If
						
						'ajoute materiau dans la liste temporaire
						Api_Sp_Redim_wTbMaterial()
						' Every material node is appended, duplicate or not, so the working list
						' holds one entry per material node in file order; a duplicate is only
						' flagged through PtrDansObjet.
						VARIABLE.Api_Jmax_wTbMaterial = VARIABLE.Api_Jmax_wTbMaterial + 1
						VARIABLE.Api_wTbMaterial(VARIABLE.Api_Jmax_wTbMaterial) = Pa
						If Iaw Then
							VARIABLE.Api_wTbMaterial(VARIABLE.Api_Jmax_wTbMaterial).PtrDansObjet = Iah
						Else
							VARIABLE.Api_wTbMaterial(VARIABLE.Api_Jmax_wTbMaterial).PtrDansObjet = -1
						End If
						
						
						'on cherche si materiau deja present dans liste des materiaux
						If VARIABLE.Api_TbMaterialDX_Jmax <> -1 Then
							For J = 0 To VARIABLE.Api_TbMaterialDX_Jmax
								If Pa.R.Texture = VARIABLE.Api_TbMaterialDX(J).Texture Then
									If Pa.R.Champ1 = VARIABLE.Api_TbMaterialDX(J).Champ1 Then
										If Pa.R.Champ2 = VARIABLE.Api_TbMaterialDX(J).Champ2 Then
											If Pa.R.Champ3 = VARIABLE.Api_TbMaterialDX(J).Champ3 Then
												If Pa.R.Champ4 = VARIABLE.Api_TbMaterialDX(J).Champ4 Then
													If Pa.R.Champ5 = VARIABLE.Api_TbMaterialDX(J).Champ5 Then
														If Pa.R.Champ6 = VARIABLE.Api_TbMaterialDX(J).Champ6 Then
															If Pa.R.Champ7 = VARIABLE.Api_TbMaterialDX(J).Champ7 Then
																If Pa.R.Champ8 = VARIABLE.Api_TbMaterialDX(J).Champ8 Then
																	If Pa.R.Champ9 = VARIABLE.Api_TbMaterialDX(J).Champ9 Then
																		If Pa.R.Champ10 = VARIABLE.Api_TbMaterialDX(J).Champ10 Then
																			If Pa.R.Champ11 = VARIABLE.Api_TbMaterialDX(J).Champ11 Then
																				' A match reuses shared index J for both the working
																				' entry and the node, so no new shared entry is
																				' created.
																				VARIABLE.Api_wTbMaterial(VARIABLE.Api_Jmax_wTbMaterial).PtrApi_TbMat = J
																				
																				'modif treedx.ptrdeb  sur le numero du materiau dans la liste TbMat
																				VARIABLE.Gl_TreeDX(I).PtrDeb = J
																				' Jumps to the end of the loop body, skipping the
																				' append below; without it every material would be
																				' added again.
																				GoTo suiv_boucl
																				
																			End If
																		End If
																	End If
																End If
															End If
														End If
													End If
												End If
											End If
										End If
									End If
								End If
							Next J
						End If
						
						
						
						'on ajoute dans la liste des materiaux
						Api_Sp_redim_TbMaterialDX()
						' No equal material was found, so a new shared entry is appended; the
						' redim call must come before the increment so that the new index exists.
						VARIABLE.Api_TbMaterialDX_Jmax = VARIABLE.Api_TbMaterialDX_Jmax + 1
						VARIABLE.Api_TbMaterialDX(VARIABLE.Api_TbMaterialDX_Jmax).Texture = Pa.R.Texture
						VARIABLE.Api_TbMaterialDX(VARIABLE.Api_TbMaterialDX_Jmax).Champ1 = Pa.R.Champ1
						VARIABLE.Api_TbMaterialDX(VARIABLE.Api_TbMaterialDX_Jmax).Champ2 = Pa.R.Champ2
						VARIABLE.Api_TbMaterialDX(VARIABLE.Api_TbMaterialDX_Jmax).Champ3 = Pa.R.Champ3
						VARIABLE.Api_TbMaterialDX(VARIABLE.Api_TbMaterialDX_Jmax).Champ4 = Pa.R.Champ4
						VARIABLE.Api_TbMaterialDX(VARIABLE.Api_TbMaterialDX_Jmax).Champ5 = Pa.R.Champ5
						VARIABLE.Api_TbMaterialDX(VARIABLE.Api_TbMaterialDX_Jmax).Champ6 = Pa.R.Champ6
						VARIABLE.Api_TbMaterialDX(VARIABLE.Api_TbMaterialDX_Jmax).Champ7 = Pa.R.Champ7
						VARIABLE.Api_TbMaterialDX(VARIABLE.Api_TbMaterialDX_Jmax).Champ8 = Pa.R.Champ8
						VARIABLE.Api_TbMaterialDX(VARIABLE.Api_TbMaterialDX_Jmax).Champ9 = Pa.R.Champ9
						VARIABLE.Api_TbMaterialDX(VARIABLE.Api_TbMaterialDX_Jmax).Champ10 = Pa.R.Champ10
						VARIABLE.Api_TbMaterialDX(VARIABLE.Api_TbMaterialDX_Jmax).Champ11 = Pa.R.Champ11
						
						'modif directx.ptrdeb  sur le numero du materiau dans la liste TbMat
						VARIABLE.Gl_TreeDX(I).PtrDeb = VARIABLE.Api_TbMaterialDX_Jmax
						
						
						'memo N x materiau ds liste temporaire
						VARIABLE.Api_wTbMaterial(VARIABLE.Api_Jmax_wTbMaterial).PtrApi_TbMat = VARIABLE.Api_TbMaterialDX_Jmax
						
						
					' Only a reference that directly follows a reference or reference2 node is
					' remapped.
					Case STR_TE.reference
						
						'modifie le treedx.strdeb des reference pour pointer sur le no materiau dans la liste Tbmat
						If VARIABLE.Gl_TreeDX(I - 1).PtrMotsReserves = STR_TE.reference Or VARIABLE.Gl_TreeDX(I - 1).PtrMotsReserves = STR_TE.reference2 Then
							If VARIABLE.Api_Jmax_wTbMaterial <> -1 Then
								' The search runs from the newest working entry backwards, so the
								' latest earlier material with that name wins. Materials declared
								' after the reference are not seen yet. If no name matches, PtrDeb
								' keeps its string index.
								For J = VARIABLE.Api_Jmax_wTbMaterial To 0 Step -1
									If VARIABLE.Gl_ChainesDX(VARIABLE.Gl_TreeDX(I).PtrDeb) = VARIABLE.Api_wTbMaterial(J).NomInterne Then
										VARIABLE.Gl_TreeDX(I).PtrDeb = VARIABLE.Api_wTbMaterial(J).PtrApi_TbMat
										Exit For
									End If
								Next J
							End If
						End If
						
				End Select
			End If
suiv_boucl: 
			
		Next I
		
		
		
		'remplis la liste des objets ds l'api
		'------------------------------------
		Api_Sp_Redim_TbObjetsDX()
		' Deb is the next free node slot and Fin the current last one, so an object with no copied
		' nodes has Fin = Deb - 1. Example: with Api_JMax_TreeDX at 99, Deb = 100 and Fin = 99;
		' after three copied nodes, Fin = 102.
		VARIABLE.Api_Jmax_TbObjetsDX = VARIABLE.Api_Jmax_TbObjetsDX + 1
		VARIABLE.Api_TbObjetsDX(VARIABLE.Api_Jmax_TbObjetsDX).Nom = DirFicObjet
		VARIABLE.Api_TbObjetsDX(VARIABLE.Api_Jmax_TbObjetsDX).PtrDebTreesDX = VARIABLE.Api_JMax_TreeDX + 1
		VARIABLE.Api_TbObjetsDX(VARIABLE.Api_Jmax_TbObjetsDX).PtrFinTreesDX = VARIABLE.Api_JMax_TreeDX
		
		
		'remplis tb api
		'--------------
		For I = 0 To VARIABLE.Gl_JMax_TreeDX
			If I <> 0 Then
				Select Case VARIABLE.Gl_TreeDX(I).PtrMotsReserves
					
					' Frame, material and mesh nodes are copied unchanged; frametransformmatrix,
					' cadre and textures nodes are not copied at all.
					Case STR_TE.frame
						
						Api_Sp_Redim_TreeDX()
						VARIABLE.Api_JMax_TreeDX = VARIABLE.Api_JMax_TreeDX + 1
						' Fin is raised once for each copied node, so the range Deb..Fin covers
						' exactly this object's nodes.
						VARIABLE.Api_TbObjetsDX(VARIABLE.Api_Jmax_TbObjetsDX).PtrFinTreesDX = VARIABLE.Api_TbObjetsDX(VARIABLE.Api_Jmax_TbObjetsDX).PtrFinTreesDX + 1
						' PtrDeb is copied as it stands, so for frames it keeps the value it had
						' in the Gl_ tables.
						VARIABLE.Api_TreeDX(VARIABLE.Api_JMax_TreeDX) = VARIABLE.Gl_TreeDX(I)
						
					Case STR_TE.frametransformmatrix
						
						
					Case STR_TE.cadre
						
					Case STR_TE.matereau
						
						
						Api_Sp_Redim_TreeDX()
						VARIABLE.Api_JMax_TreeDX = VARIABLE.Api_JMax_TreeDX + 1
						VARIABLE.Api_TbObjetsDX(VARIABLE.Api_Jmax_TbObjetsDX).PtrFinTreesDX = VARIABLE.Api_TbObjetsDX(VARIABLE.Api_Jmax_TbObjetsDX).PtrFinTreesDX + 1
						' This node's PtrDeb was already replaced in the first pass by its index
						' in Api_TbMaterialDX.
						VARIABLE.Api_TreeDX(VARIABLE.Api_JMax_TreeDX) = VARIABLE.Gl_TreeDX(I)
						
					Case STR_TE.textures
						
					Case STR_TE.meshes
						
						
						
						Api_Sp_Redim_TreeDX()
						VARIABLE.Api_JMax_TreeDX = VARIABLE.Api_JMax_TreeDX + 1
						VARIABLE.Api_TbObjetsDX(VARIABLE.Api_Jmax_TbObjetsDX).PtrFinTreesDX = VARIABLE.Api_TbObjetsDX(VARIABLE.Api_Jmax_TbObjetsDX).PtrFinTreesDX + 1
						VARIABLE.Api_TreeDX(VARIABLE.Api_JMax_TreeDX) = VARIABLE.Gl_TreeDX(I)
						
						
						
						
					Case STR_TE.meshnormals
						
						' Normals at Level 1 are dropped. Other normals copy a fixed block of 16
						' values taken from the node's old PtrDeb.
						If VARIABLE.Gl_TreeDX(I).Level <> 1 Then
							
							Api_Sp_Redim_TreeDX()
							VARIABLE.Api_JMax_TreeDX = VARIABLE.Api_JMax_TreeDX + 1
							VARIABLE.Api_TbObjetsDX(VARIABLE.Api_Jmax_TbObjetsDX).PtrFinTreesDX = VARIABLE.Api_TbObjetsDX(VARIABLE.Api_Jmax_TbObjetsDX).PtrFinTreesDX + 1
							VARIABLE.Api_TreeDX(VARIABLE.Api_JMax_TreeDX) = VARIABLE.Gl_TreeDX(I)
							' Set before the loop, so it points at the first of the 16 values.
							' Example: with Api_JMax_DblesDX at 31, PtrDeb = 32 and the values
							' fill slots 32 to 47.
							VARIABLE.Api_TreeDX(VARIABLE.Api_JMax_TreeDX).PtrDeb = VARIABLE.Api_JMax_DblesDX + 1
							
							
							'reotrne les datas correspondant au normales
							N = VARIABLE.Gl_TreeDX(I).PtrDeb
							For O = 1 To 16
								Api_Sp_Redim_DBlesDX()
								VARIABLE.Api_JMax_DblesDX = VARIABLE.Api_JMax_DblesDX + 1
								VARIABLE.Api_DBlesDX(VARIABLE.Api_JMax_DblesDX) = VARIABLE.Gl_DBlesDX(N)
								N = N + 1
							Next O
						End If
						
						
					Case STR_TE.meshmaterialliste
						
						
						Api_Sp_Redim_TreeDX()
						VARIABLE.Api_JMax_TreeDX = VARIABLE.Api_JMax_TreeDX + 1
						VARIABLE.Api_TbObjetsDX(VARIABLE.Api_Jmax_TbObjetsDX).PtrFinTreesDX = VARIABLE.Api_TbObjetsDX(VARIABLE.Api_Jmax_TbObjetsDX).PtrFinTreesDX + 1
						VARIABLE.Api_TreeDX(VARIABLE.Api_JMax_TreeDX) = VARIABLE.Gl_TreeDX(I)
						
						'reotrne les datas et surf correspondant aux normales
						J = VARIABLE.Gl_PtrMeshSurfDX(VARIABLE.Gl_TreeDX(I).PtrDeb).NbPtsMesh 'qte face
						K = VARIABLE.Gl_PtrMeshSurfDX(VARIABLE.Gl_TreeDX(I).PtrDeb).NbSurf ' ^qte noeud d lindice 1
						L1 = VARIABLE.Gl_PtrMeshSurfDX(VARIABLE.Gl_TreeDX(I).PtrDeb).ptrMesh ' ^num de la mesh corresp a l'api
						L2 = VARIABLE.Gl_PtrMeshSurfDX(VARIABLE.Gl_TreeDX(I).PtrDeb).ptrSurf ' ^NO1 ligne suiavnte correspond a l'api
						
						'reotrne les datas et surf correspondant aux normales
						'-----------------------------------------------------
						Api_Sp_Redim_PtrMeshSurfDX()
						VARIABLE.Api_JMax_PtrMeshSurfDX = VARIABLE.Api_JMax_PtrMeshSurfDX + 1
						' The copied node now points at a new Api_PtrMeshSurfDX record; its
						' ptrMesh and ptrSurf are the next free slots, taken before anything is
						' appended.
						VARIABLE.Api_TreeDX(VARIABLE.Api_JMax_TreeDX).PtrDeb = VARIABLE.Api_JMax_PtrMeshSurfDX
						VARIABLE.Api_PtrMeshSurfDX(VARIABLE.Api_JMax_PtrMeshSurfDX).NbPtsMesh = J
						
						VARIABLE.Api_PtrMeshSurfDX(VARIABLE.Api_JMax_PtrMeshSurfDX).ptrMesh = VARIABLE.Api_JMax_MeshDX + 1
						
						
						' Copies J consecutive X, Y, Z points starting at L1.
						For M = 1 To J
							Api_Sp_Redim_MeshDX()
							VARIABLE.Api_JMax_MeshDX = VARIABLE.Api_JMax_MeshDX + 1
							
							VARIABLE.Api_MeshDX(VARIABLE.Api_JMax_MeshDX).X = VARIABLE.Gl_MeshDX(L1).X
							VARIABLE.Api_MeshDX(VARIABLE.Api_JMax_MeshDX).Y = VARIABLE.Gl_MeshDX(L1).Y
							VARIABLE.Api_MeshDX(VARIABLE.Api_JMax_MeshDX).Z = VARIABLE.Gl_MeshDX(L1).Z
							L1 = L1 + 1
						Next M
						
						VARIABLE.Api_PtrMeshSurfDX(VARIABLE.Api_JMax_PtrMeshSurfDX).NbSurf = K
						VARIABLE.Api_PtrMeshSurfDX(VARIABLE.Api_JMax_PtrMeshSurfDX).ptrSurf = VARIABLE.Api_JMax_SurfDX + 1
						
						' Each surface is one header row whose Nb_ptr counts the rows that follow
						' it, and all of those rows are copied too. Example: K = 2 with headers 3
						' and 4 copies 1 + 3 + 1 + 4 = 9 rows and advances L2 by 9.
						For M = 1 To K
							Api_Sp_Redim_SurfDX()
							VARIABLE.Api_JMax_SurfDX = VARIABLE.Api_JMax_SurfDX + 1
							VARIABLE.Api_SurfDX(VARIABLE.Api_JMax_SurfDX).Nb_ptr = VARIABLE.Gl_SurfDX(L2).Nb_ptr
							' J is overwritten here; its earlier value was already stored as
							' NbPtsMesh.
							J = VARIABLE.Gl_SurfDX(L2).Nb_ptr '^qte points de la surface
							L2 = L2 + 1
							For N = 1 To J
								Api_Sp_Redim_SurfDX()
								VARIABLE.Api_JMax_SurfDX = VARIABLE.Api_JMax_SurfDX + 1
								VARIABLE.Api_SurfDX(VARIABLE.Api_JMax_SurfDX).Nb_ptr = VARIABLE.Gl_SurfDX(L2).Nb_ptr
								L2 = L2 + 1
							Next N
						Next M
						
						
					' Same copy as the meshmaterialliste branch: a node, a new pointer record, J
					' points and K surfaces with their rows.
					Case STR_TE.matfacenormal
						
						
						Api_Sp_Redim_TreeDX()
						VARIABLE.Api_JMax_TreeDX = VARIABLE.Api_JMax_TreeDX + 1
						VARIABLE.Api_TbObjetsDX(VARIABLE.Api_Jmax_TbObjetsDX).PtrFinTreesDX = VARIABLE.Api_TbObjetsDX(VARIABLE.Api_Jmax_TbObjetsDX).PtrFinTreesDX + 1
						VARIABLE.Api_TreeDX(VARIABLE.Api_JMax_TreeDX) = VARIABLE.Gl_TreeDX(I)
						
						'reotrne les datas et surf correspondant aux normales
						J = VARIABLE.Gl_PtrMeshSurfDX(VARIABLE.Gl_TreeDX(I).PtrDeb).NbPtsMesh 'qte face
						K = VARIABLE.Gl_PtrMeshSurfDX(VARIABLE.Gl_TreeDX(I).PtrDeb).NbSurf ' ^qte noeud d lindice 1
						L1 = VARIABLE.Gl_PtrMeshSurfDX(VARIABLE.Gl_TreeDX(I).PtrDeb).ptrMesh ' ^num de la mesh corresp a l'api
						L2 = VARIABLE.Gl_PtrMeshSurfDX(VARIABLE.Gl_TreeDX(I).PtrDeb).ptrSurf ' ^NO1 ligne suiavnte correspond a l'api
						
						'reotrne les datas et surf correspondant aux normales
						'-----------------------------------------------------
						Api_Sp_Redim_PtrMeshSurfDX()
						VARIABLE.Api_JMax_PtrMeshSurfDX = VARIABLE.Api_JMax_PtrMeshSurfDX + 1
						VARIABLE.Api_TreeDX(VARIABLE.Api_JMax_TreeDX).PtrDeb = VARIABLE.Api_JMax_PtrMeshSurfDX
						VARIABLE.Api_PtrMeshSurfDX(VARIABLE.Api_JMax_PtrMeshSurfDX).NbPtsMesh = J
						
						VARIABLE.Api_PtrMeshSurfDX(VARIABLE.Api_JMax_PtrMeshSurfDX).ptrMesh = VARIABLE.Api_JMax_MeshDX + 1
						
						
						For M = 1 To J
							Api_Sp_Redim_MeshDX()
							VARIABLE.Api_JMax_MeshDX = VARIABLE.Api_JMax_MeshDX + 1
							
							VARIABLE.Api_MeshDX(VARIABLE.Api_JMax_MeshDX).X = VARIABLE.Gl_MeshDX(L1).X
							VARIABLE.Api_MeshDX(VARIABLE.Api_JMax_MeshDX).Y = VARIABLE.Gl_MeshDX(L1).Y
							VARIABLE.Api_MeshDX(VARIABLE.Api_JMax_MeshDX).Z = VARIABLE.Gl_MeshDX(L1).Z
							L1 = L1 + 1
						Next M
						
						VARIABLE.Api_PtrMeshSurfDX(VARIABLE.Api_JMax_PtrMeshSurfDX).NbSurf = K
						VARIABLE.Api_PtrMeshSurfDX(VARIABLE.Api_JMax_PtrMeshSurfDX).ptrSurf = VARIABLE.Api_JMax_SurfDX + 1
						
						For M = 1 To K
							Api_Sp_Redim_SurfDX()
							VARIABLE.Api_JMax_SurfDX = VARIABLE.Api_JMax_SurfDX + 1
							VARIABLE.Api_SurfDX(VARIABLE.Api_JMax_SurfDX).Nb_ptr = VARIABLE.Gl_SurfDX(L2).Nb_ptr
							J = VARIABLE.Gl_SurfDX(L2).Nb_ptr '^qte points de la surface
							L2 = L2 + 1
							For N = 1 To J
								Api_Sp_Redim_SurfDX()
								VARIABLE.Api_JMax_SurfDX = VARIABLE.Api_JMax_SurfDX + 1
								VARIABLE.Api_SurfDX(VARIABLE.Api_JMax_SurfDX).Nb_ptr = VARIABLE.Gl_SurfDX(L2).Nb_ptr
								L2 = L2 + 1
							Next N
						Next M
						
					Case STR_TE.mattextcoords
						
						
						'reotrne les datas et surf correspondant aux normales
						'-----------------------------------------------------
						Api_Sp_Redim_TreeDX()
						VARIABLE.Api_JMax_TreeDX = VARIABLE.Api_JMax_TreeDX + 1
						VARIABLE.Api_TbObjetsDX(VARIABLE.Api_Jmax_TbObjetsDX).PtrFinTreesDX = VARIABLE.Api_TbObjetsDX(VARIABLE.Api_Jmax_TbObjetsDX).PtrFinTreesDX + 1
						VARIABLE.Api_TreeDX(VARIABLE.Api_JMax_TreeDX) = VARIABLE.Gl_TreeDX(I)
						
						' J is the number of X, Y pairs and L1 the first pair in Gl_TexCoordDX.
						J = VARIABLE.Gl_PtrMeshSurfDX(VARIABLE.Gl_TreeDX(I).PtrDeb).NbPtsMesh 'qte de couples x,y
						L1 = VARIABLE.Gl_PtrMeshSurfDX(VARIABLE.Gl_TreeDX(I).PtrDeb).ptrMesh 'no1 corresp   a lindice  de  t
						Api_Sp_Redim_PtrMeshSurfDX()
						VARIABLE.Api_JMax_PtrMeshSurfDX = VARIABLE.Api_JMax_PtrMeshSurfDX + 1
						VARIABLE.Api_TreeDX(VARIABLE.Api_JMax_TreeDX).PtrDeb = VARIABLE.Api_JMax_PtrMeshSurfDX
						VARIABLE.Api_PtrMeshSurfDX(VARIABLE.Api_JMax_PtrMeshSurfDX).NbPtsMesh = J
						' Here ptrMesh is used as an index into Api_TexCoordDX, not Api_MeshDX;
						' NbSurf and ptrSurf of the new record are not set in this branch.
						VARIABLE.Api_PtrMeshSurfDX(VARIABLE.Api_JMax_PtrMeshSurfDX).ptrMesh = VARIABLE.Api_JMax_TexCoordDX + 1
						'on remplis TexCoordDX
						For M = 1 To J
							Api_Sp_Redim_TexCoordDX()
							VARIABLE.Api_JMax_TexCoordDX = VARIABLE.Api_JMax_TexCoordDX + 1
							VARIABLE.Api_TexCoordDX(VARIABLE.Api_JMax_TexCoordDX).X = VARIABLE.Gl_TexCoordDX(L1).X
							VARIABLE.Api_TexCoordDX(VARIABLE.Api_JMax_TexCoordDX).Y = VARIABLE.Gl_TexCoordDX(L1).Y
							L1 = L1 + 1
						Next M
						
					Case STR_TE.meshtexturecoords
						
						
						'reotrne les datas et surf correspondant aux normales
						'-----------------------------------------------------
						Api_Sp_Redim_TreeDX()
						VARIABLE.Api_JMax_TreeDX = VARIABLE.Api_JMax_TreeDX + 1
						VARIABLE.Api_TbObjetsDX(VARIABLE.Api_Jmax_TbObjetsDX).PtrFinTreesDX = VARIABLE.Api_TbObjetsDX(VARIABLE.Api_Jmax_TbObjetsDX).PtrFinTreesDX + 1
						VARIABLE.Api_TreeDX(VARIABLE.Api_JMax_TreeDX) = VARIABLE.Gl_TreeDX(I)
						
						' Only K values from Gl_ShortDX are copied, with ptrSurf used as an index
						' into Api_ShortDX; J is stored as NbPtsMesh, but no data is copied for
						' it.
						J = VARIABLE.Gl_PtrMeshSurfDX(VARIABLE.Gl_TreeDX(I).PtrDeb).NbPtsMesh 'qte de couples x,y
						K = VARIABLE.Gl_PtrMeshSurfDX(VARIABLE.Gl_TreeDX(I).PtrDeb).NbSurf
						L2 = VARIABLE.Gl_PtrMeshSurfDX(VARIABLE.Gl_TreeDX(I).PtrDeb).ptrSurf
						Api_Sp_Redim_PtrMeshSurfDX()
						VARIABLE.Api_JMax_PtrMeshSurfDX = VARIABLE.Api_JMax_PtrMeshSurfDX + 1
						VARIABLE.Api_TreeDX(VARIABLE.Api_JMax_TreeDX).PtrDeb = VARIABLE.Api_JMax_PtrMeshSurfDX
						VARIABLE.Api_PtrMeshSurfDX(VARIABLE.Api_JMax_PtrMeshSurfDX).NbPtsMesh = J
						VARIABLE.Api_PtrMeshSurfDX(VARIABLE.Api_JMax_PtrMeshSurfDX).NbSurf = K
						VARIABLE.Api_PtrMeshSurfDX(VARIABLE.Api_JMax_PtrMeshSurfDX).ptrSurf = VARIABLE.Api_JMax_ShortDX + 1
						For M = 1 To K
							Api_Sp_Redim_ShortDX()
							VARIABLE.Api_JMax_ShortDX = VARIABLE.Api_JMax_ShortDX + 1
							VARIABLE.Api_ShortDX(VARIABLE.Api_JMax_ShortDX) = VARIABLE.Gl_ShortDX(L2)
							L2 = L2 + 1
						Next M
					' Any other keyword adds nothing to the Api_ tables.
					Case Else
				End Select
			End If
		Next I
		
	End Sub
	
	
	
	
	'================================================================================
	Public Sub Api_Sp_redim_TbMaterialDX()
		'================================================================================
		If VARIABLE.Api_TbMaterialDX_Jmax = VARIABLE.Api_TbMaterialDX_Jalloc Then
			' Grows only when the last allocated slot is already in use, just before the caller's
			' increment would go past the upper bound. ReDim Preserve keeps the existing entries.
			' Example: Jmax = Jalloc = 49 gives an upper bound of 99, and the caller then writes
			' at 50.
			VARIABLE.Api_TbMaterialDX_Jalloc = VARIABLE.Api_TbMaterialDX_Jalloc + 50
			ReDim Preserve VARIABLE.Api_TbMaterialDX(VARIABLE.Api_TbMaterialDX_Jalloc)
		End If
	End Sub
	
	
	
	'================================================================================
	Public Sub Api_Sp_Redim_wTbMaterial()
		'================================================================================
		
		If VARIABLE.Api_Jmax_wTbMaterial = VARIABLE.Api_Jalloc_wTbMaterial Then
			' Grows by 30; since the main routine resets only the counter, the working list keeps
			' its largest allocation across calls.
			VARIABLE.Api_Jalloc_wTbMaterial = VARIABLE.Api_Jalloc_wTbMaterial + 30
			ReDim Preserve VARIABLE.Api_wTbMaterial(VARIABLE.Api_Jalloc_wTbMaterial)
		End If
	End Sub
	
	
	
	'================================================================================
	Public Sub Api_Sp_Redim_TreeDX()
		'================================================================================
		If VARIABLE.Api_JMax_TreeDX = VARIABLE.Api_JAlloc_TreeDX Then
			' Grows by 2000 node slots; called once for each node copied into Api_TreeDX.
			VARIABLE.Api_JAlloc_TreeDX = VARIABLE.Api_JAlloc_TreeDX + 2000
			ReDim Preserve VARIABLE.Api_TreeDX(VARIABLE.Api_JAlloc_TreeDX)
		End If
	End Sub
	
	
	'================================================================================
	Public Sub Api_Sp_Redim_TbObjetsDX()
		'================================================================================
		If VARIABLE.Api_Jmax_TbObjetsDX = VARIABLE.Api_Jalloc_TbObjetsDX Then
			' Grows by 200; called once for each stored object file.
			VARIABLE.Api_Jalloc_TbObjetsDX = VARIABLE.Api_Jalloc_TbObjetsDX + 200
			ReDim Preserve VARIABLE.Api_TbObjetsDX(VARIABLE.Api_Jalloc_TbObjetsDX)
		End If
	End Sub
	
	'================================================================================
	Public Sub Api_Sp_Redim_DBlesDX()
		'================================================================================
		If VARIABLE.Api_JMax_DblesDX = VARIABLE.Api_JAlloc_DBlesDX Then
			' Grows by 200; called once per value, so a single normals block of 16 can cross the
			' boundary partway through.
			VARIABLE.Api_JAlloc_DBlesDX = VARIABLE.Api_JAlloc_DBlesDX + 200
			ReDim Preserve VARIABLE.Api_DBlesDX(VARIABLE.Api_JAlloc_DBlesDX)
		End If
	End Sub
	'================================================================================
	Public Sub Api_Sp_Redim_SurfDX()
		'================================================================================
		If VARIABLE.Api_JMax_SurfDX = VARIABLE.Api_JAlloc_SurfDX Then
			' Grows by 30000; called for every surface row, header rows included.
			VARIABLE.Api_JAlloc_SurfDX = VARIABLE.Api_JAlloc_SurfDX + 30000
			ReDim Preserve VARIABLE.Api_SurfDX(VARIABLE.Api_JAlloc_SurfDX)
		End If
	End Sub
	'================================================================================
	Public Sub Api_Sp_Redim_PtrMeshSurfDX()
		'================================================================================
		If VARIABLE.Api_JMax_PtrMeshSurfDX = VARIABLE.Api_JAlloc_PtrMeshSurfDX Then
			' Grows by 10000; one record is appended for each mesh material list, face normal, or
			' texture coordinate node.
			VARIABLE.Api_JAlloc_PtrMeshSurfDX = VARIABLE.Api_JAlloc_PtrMeshSurfDX + 10000
			ReDim Preserve VARIABLE.Api_PtrMeshSurfDX(VARIABLE.Api_JAlloc_PtrMeshSurfDX)
		End If
	End Sub
	
	'================================================================================
	Public Sub Api_Sp_Redim_MeshDX()
		'================================================================================
		If VARIABLE.Api_JMax_MeshDX = VARIABLE.Api_JAlloc_MeshDX Then
			' Grows by 20000; called once per copied point.
			VARIABLE.Api_JAlloc_MeshDX = VARIABLE.Api_JAlloc_MeshDX + 20000
			ReDim Preserve VARIABLE.Api_MeshDX(VARIABLE.Api_JAlloc_MeshDX)
		End If
	End Sub
	
	
	'================================================================================
	Public Sub Api_Sp_Redim_TexCoordDX()
		'================================================================================
		If VARIABLE.Api_JMax_TexCoordDX = VARIABLE.Api_JAlloc_TexCoordDX Then
			' Grows by 20000; called once per copied X, Y pair.
			VARIABLE.Api_JAlloc_TexCoordDX = VARIABLE.Api_JAlloc_TexCoordDX + 20000
			ReDim Preserve VARIABLE.Api_TexCoordDX(VARIABLE.Api_JAlloc_TexCoordDX)
		End If
	End Sub
	
	
	'================================================================================
	Public Sub Api_Sp_Redim_ShortDX()
		'================================================================================
		If VARIABLE.Api_JMax_ShortDX = VARIABLE.Api_JAlloc_ShortDX Then
			' Grows by 20000; called once per value copied from Gl_ShortDX.
			VARIABLE.Api_JAlloc_ShortDX = VARIABLE.Api_JAlloc_ShortDX + 20000
			ReDim Preserve VARIABLE.Api_ShortDX(VARIABLE.Api_JAlloc_ShortDX)
		End If
	End Sub
End Module
