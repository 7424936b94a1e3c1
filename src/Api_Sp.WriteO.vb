' Writes the loaded scene as a DirectX text .x file to the file number g_NbFicO. It writes a
' header, then one Material block per entry of Api_TbMaterialDX, then each object of
' Api_TbObjetsDX as nested blocks driven by its slice of Api_TreeDX. Each tree entry's
' PtrMotsReserves picks the block kind, and its Level sets both indentation and nesting. PtrDeb
' points into the side arrays that hold the block's numbers. After each written entry,
' Api_Sp_RuptureLevelDX compares its Level with the next entry's and emits closing braces; the
' main loop closes whatever is still open at the end of each object.
Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Imports System.Math
Imports System
Imports Microsoft.Win32
Partial Module Api_Sp

    ''' <summary>
    ''' The caller must have opened g_NbFicO for output, since nothing here opens or closes it.
    ''' i_NbMaterial is not reset between objects, so frame names F_0001, F_0002 and so on run on
    ''' across the whole file.
    ''' </summary>
    Public Sub Api_Sp_Ecrit_FichierO()
        Dim i_NbMaterial As Integer = 0
        Dim i_NbTexture As Integer
        Dim j99 As Integer
        Dim j1 As Integer
        Dim j2 As Integer
        Dim j3 As Integer
        Dim lig As String
        Dim nomMaterial As String
        Dim j As Integer
        Dim m1 As Integer
        Dim m2 As Integer
        Dim m3 As Integer
        Dim m4 As Integer
        Dim jpos As Integer
        Dim Dossier_Cndr As String
        Dim Nom_Complet_Fichier_Texture As String

        ' -1 marks an empty object table, and then nothing is written, not even the header.
        If Api_Jmax_TbObjetsDX = -1 Then
            Exit Sub
        End If

        ' The .x text-format signature has to be the first line of the file.
        lig = "xof 0302txt 0064"

        PrintLine(g_NbFicO, lig)
        lig = "Header {  1;  0;  1; }"
        PrintLine(g_NbFicO, lig)
        PrintLine(g_NbFicO, "")
        'TABLEAU MATERIAL TX
        If Api_TbMaterialDX_Jmax <> -1 Then
            ' Materials are named Texture_000, Texture_001 and so on by table index. The
            ' {Texture_NNN} references below format the same number from PtrDeb, so a reference
            ' entry's PtrDeb must be an index into this table.
            For j2 = 0 To Api_TbMaterialDX_Jmax
                lig = "Material Texture_" & Format(j2, "000") & " {"
                PrintLine(g_NbFicO, lig)
                ' Champ1-4 are written as a four-value row ending ';;', Champ5 as a single value,
                ' and Champ6-8 and Champ9-11 as two three-value rows. This is the order in which
                ' the .x Material template reads face colour, power, specular colour and emissive
                ' colour.
                lig = " " & Api_SpCv(Api_TbMaterialDX(j2).Champ1) & ", " & Api_SpCv(Api_TbMaterialDX(j2).Champ2) & ", " & Api_SpCv(Api_TbMaterialDX(j2).Champ3) & ", " & Api_SpCv(Api_TbMaterialDX(j2).Champ4) & ";;"
                PrintLine(g_NbFicO, lig)
                lig = " " & Api_SpCv(Api_TbMaterialDX(j2).Champ5) & ";"
                PrintLine(g_NbFicO, lig)
                lig = " " & Api_SpCv(Api_TbMaterialDX(j2).Champ6) & ", " & Api_SpCv(Api_TbMaterialDX(j2).Champ7) & ", " & Api_SpCv(Api_TbMaterialDX(j2).Champ8) & ";;"
                PrintLine(g_NbFicO, lig)
                lig = " " & Api_SpCv(Api_TbMaterialDX(j2).Champ9) & ", " & Api_SpCv(Api_TbMaterialDX(j2).Champ10) & ", " & Api_SpCv(Api_TbMaterialDX(j2).Champ11) & ";;"
                PrintLine(g_NbFicO, lig)
                If Api_TbMaterialDX(j2).Texture <> "" Then
                    Dossier_Cndr = Sys_AddSlashDir(Gl_Ini_Dir_Condor)
                    ' The kept text drops the first Len(Dossier_Cndr)+1 characters and the last
                    ' character, then is wrapped in quotes. With a 10-character folder and a
                    ' 30-character Texture, Mid starts at 12 and takes 18 characters, which are
                    ' characters 12 to 29.
                    Nom_Complet_Fichier_Texture = Chr(34) & Mid(Api_TbMaterialDX(j2).Texture, Len(Dossier_Cndr) + 2, Len(Api_TbMaterialDX(j2).Texture) - 2 - Len(Dossier_Cndr)) & Chr(34)
                    lig = " TextureFileName {" : PrintLine(g_NbFicO, lig)
                    lig = " " & Nom_Complet_Fichier_Texture & ";" : PrintLine(g_NbFicO, lig)
                    lig = " }" : PrintLine(g_NbFicO, lig)
                End If
                lig = "}"
                PrintLine(g_NbFicO, lig)
            Next
        End If

        'BOUCLE OBJET
        For j2 = 0 To Api_Jmax_TbObjetsDX
            ' Lets pending UI events run between objects, so they run while the file is only
            ' partly written.
            My.Application.DoEvents()
            lig = "// _________________________________________________________________"
            PrintLine(g_NbFicO, lig)
            lig = "// " & Api_TbObjetsDX(j2).Nom
            PrintLine(g_NbFicO, lig)
            lig = "// _________________________________________________________________"
            PrintLine(g_NbFicO, lig)
            'BOUCLE DE STRUCTURES
            For j1 = Api_TbObjetsDX(j2).PtrDebTreesDX To Api_TbObjetsDX(j2).PtrFinTreesDX
                Select Case Api_TreeDX(j1).PtrMotsReserves
                    'TEXTURE
                    Case 1
                        ' Level-1 references are skipped completely: no line is written and no
                        ' closing-brace check is made.
                        If Api_TreeDX(j1).Level = 1 Then   ' ONLY FOR SPARSE
                            Continue For
                        End If
                        lig = Space(Api_TreeDX(j1).Level * 2)
                        lig = lig & "{Texture_" & Format(Api_TreeDX(j1).PtrDeb, "000") & "}"
                        PrintLine(g_NbFicO, lig)
                        ' A reference opens no block, so its Level is lowered before the closing
                        ' check to keep it from closing a brace of its own. For example, a
                        ' reference at level 3 followed by an entry at level 2 becomes 2 against 2
                        ' and writes one brace, for the enclosing block. The lowered value stays
                        ' in Api_TreeDX, and the final closing loop reads it when the reference is
                        ' the object's last entry.
                        Api_TreeDX(j1).Level = Api_TreeDX(j1).Level - 1
                        Api_Sp_RuptureLevelDX(g_NbFicO, j1, j2)
                        Continue For
                    'MATERIAL REF
                    Case 4  'MATERIAL REF
                        If Api_TreeDX(j1).Level = 1 Then   'ONLY FOR SPARSE
                            Continue For
                        End If
                        ' Written exactly like case 1, including the Level decrement that stays in
                        ' the shared tree.
                        lig = Space(Api_TreeDX(j1).Level * 2)
                        lig = lig & "{Texture_" & Format(Api_TreeDX(j1).PtrDeb, "000") & "}"
                        PrintLine(g_NbFicO, lig)
                        Api_TreeDX(j1).Level = Api_TreeDX(j1).Level - 1
                        Api_Sp_RuptureLevelDX(g_NbFicO, j1, j2)
                        Continue For
                        'FRAME
                    Case 6   'BEGIN FRAME
                        nomMaterial = Gl_MotsReserves(Api_TreeDX(j1).PtrMotsReserves).MotCle
                        lig = Space(Api_TreeDX(j1).Level * 2) & nomMaterial & " "
                        ' The first frame is F_0001 because the counter starts at 0. The per-frame
                        ' mesh counter restarts here, so the meshes of each frame are numbered
                        ' from 001.
                        i_NbMaterial = i_NbMaterial + 1
                        lig = lig & "F_" & Format(i_NbMaterial, "0000") & " "
                        i_NbTexture = 0
                        lig = lig & "{"
                        PrintLine(g_NbFicO, lig)
                        Api_Sp_RuptureLevelDX(g_NbFicO, j1, j2)
                        Continue For
                    'MAT FRAME
                    Case 7  'MAT FRAME
                        nomMaterial = Gl_MotsReserves(Api_TreeDX(j1).PtrMotsReserves).MotCle
                        lig = Space(Api_TreeDX(j1).Level * 2) & nomMaterial & " "
                        If Api_TreeDX(j1).Nom <> "" Then
                            lig = lig & Api_TreeDX(j1).Nom & " "
                        End If
                        lig = lig & "{"
                        PrintLine(g_NbFicO, lig)
                        j = Api_TreeDX(j1).PtrDeb
                        ' Reads 16 consecutive doubles from Api_DBlesDX, starting at PtrDeb, as
                        ' four rows of four. Every value but the last is followed by ',' and the
                        ' last by ';;', so the final row reads ' m, n, o, p;;'.
                        For m1 = 1 To 4
                            lig = Space(Api_TreeDX(j1).Level * 2 + 2)
                            For m2 = 1 To 4
                                lig = lig & " " & Api_SpCv(Api_DBlesDX(j)) : j = j + 1
                                If m1 = 4 And m2 = 4 Then lig = lig & ";;" Else lig = lig & ","
                            Next
                            PrintLine(g_NbFicO, lig)
                        Next
                        Api_Sp_RuptureLevelDX(g_NbFicO, j1, j2)
                        Continue For
                        'MESH
                    Case 8
                        nomMaterial = Gl_MotsReserves(Api_TreeDX(j1).PtrMotsReserves).MotCle
                        lig = Space(Api_TreeDX(j1).Level * 2) & nomMaterial & " "
                        i_NbTexture = i_NbTexture + 1
                        ' The name combines the current frame number with this mesh's rank in the
                        ' frame, so the second mesh of frame 3 is M_0003_002. A mesh met before
                        ' any frame gets frame number 0000.
                        lig = lig & "M_" & Format(i_NbMaterial, "0000") & "_" & Format(i_NbTexture, "000") & " "
                        lig = lig & "{"
                        PrintLine(g_NbFicO, lig)
                        ' The Api_PtrMeshSurfDX entry at PtrDeb gives the vertex count, the face
                        ' count and the start indexes into Api_MeshDX and Api_SurfDX.
                        j99 = Api_PtrMeshSurfDX(Api_TreeDX(j1).PtrDeb).NbPtsMesh
                        m1 = Api_PtrMeshSurfDX(Api_TreeDX(j1).PtrDeb).NbSurf
                        j3 = Api_PtrMeshSurfDX(Api_TreeDX(j1).PtrDeb).ptrMesh
                        m3 = Api_PtrMeshSurfDX(Api_TreeDX(j1).PtrDeb).ptrSurf
                        lig = Space(Api_TreeDX(j1).Level * 2 + 2) & FmtIntDX(j99) & ";"
                        PrintLine(g_NbFicO, lig)
                        For m2 = 1 To j99
                            lig = Space(Api_TreeDX(j1).Level * 2 + 2)
                            ' X is written negated, while Y and Z are unchanged. The last vertex
                            ' ends ';;' and the others end ';,'.
                            lig = lig & " " & Api_SpCv(-Api_MeshDX(j3).X) & "; " & Api_SpCv(Api_MeshDX(j3).Y) & "; " & Api_SpCv(Api_MeshDX(j3).Z) & ";"
                            If m2 = j99 Then
                                lig = lig & ";"
                            Else
                                lig = lig & ","
                            End If
                            PrintLine(g_NbFicO, lig)
                            j3 = j3 + 1
                        Next
                        lig = Space(Api_TreeDX(j1).Level * 2 + 2) & FmtIntDX(m1) & ";"
                        PrintLine(g_NbFicO, lig)
                        ' Api_SurfDX is a flat list in which each face is its index count followed
                        ' by that many indexes, all held in Nb_ptr, so m3 steps over counts and
                        ' indexes alike. A triangle 0,1,2 takes four entries and prints '3; 0, 1,
                        ' 2;,', or '...;;' if it is the last face.
                        For m2 = 1 To m1
                            jpos = Api_SurfDX(m3).Nb_ptr
                            lig = Space(Api_TreeDX(j1).Level * 2 + 2)
                            lig = lig & FmtIntDX(jpos) & ";"
                            m3 = m3 + 1
                            For m4 = 1 To jpos
                                lig = lig & " " & FmtIntDX(Api_SurfDX(m3).Nb_ptr) : m3 = m3 + 1
                                If m4 = jpos Then
                                    lig = lig & ";"
                                Else
                                    lig = lig & ","
                                End If
                            Next
                            If m2 = m1 Then
                                lig = lig & ";"
                            Else
                                lig = lig & ","
                            End If
                            PrintLine(g_NbFicO, lig)
                        Next
                        Api_Sp_RuptureLevelDX(g_NbFicO, j1, j2)
                        Continue For
                        'MESHNORMAL
                    Case 9
                        nomMaterial = Gl_MotsReserves(Api_TreeDX(j1).PtrMotsReserves).MotCle
                        lig = Space(Api_TreeDX(j1).Level * 2) & nomMaterial & " "
                        lig = lig & "{"
                        PrintLine(g_NbFicO, lig)
                        ' Uses the same layout and pointer fields as the mesh case, including the
                        ' negated X, but writes no name and leaves the counters unchanged.
                        j99 = Api_PtrMeshSurfDX(Api_TreeDX(j1).PtrDeb).NbPtsMesh
                        m1 = Api_PtrMeshSurfDX(Api_TreeDX(j1).PtrDeb).NbSurf
                        j3 = Api_PtrMeshSurfDX(Api_TreeDX(j1).PtrDeb).ptrMesh
                        m3 = Api_PtrMeshSurfDX(Api_TreeDX(j1).PtrDeb).ptrSurf
                        lig = Space(Api_TreeDX(j1).Level * 2 + 2) & FmtIntDX(j99) & ";"
                        PrintLine(g_NbFicO, lig)
                        For m2 = 1 To j99
                            lig = Space(Api_TreeDX(j1).Level * 2 + 2)
                            lig = lig & " " & Api_SpCv(-Api_MeshDX(j3).X) & "; " & Api_SpCv(Api_MeshDX(j3).Y) & "; " & Api_SpCv(Api_MeshDX(j3).Z) & ";"
                            If m2 = j99 Then
                                lig = lig & ";"
                            Else
                                lig = lig & ","
                            End If
                            PrintLine(g_NbFicO, lig)
                            j3 = j3 + 1
                        Next
                        lig = Space(Api_TreeDX(j1).Level * 2 + 2) & FmtIntDX(m1) & ";"
                        PrintLine(g_NbFicO, lig)
                        For m2 = 1 To m1
                            jpos = Api_SurfDX(m3).Nb_ptr
                            lig = Space(Api_TreeDX(j1).Level * 2 + 2)
                            lig = lig & FmtIntDX(jpos) & ";"
                            m3 = m3 + 1
                            For m4 = 1 To jpos
                                lig = lig & " " & FmtIntDX(Api_SurfDX(m3).Nb_ptr) : m3 = m3 + 1
                                If m4 = jpos Then
                                    lig = lig & ";"
                                Else
                                    lig = lig & ","
                                End If
                            Next
                            If m2 = m1 Then
                                lig = lig & ";"
                            Else
                                lig = lig & ","
                            End If
                            PrintLine(g_NbFicO, lig)
                        Next
                        Api_Sp_RuptureLevelDX(g_NbFicO, j1, j2)
                        Continue For
                    Case 10
                        nomMaterial = Gl_MotsReserves(Api_TreeDX(j1).PtrMotsReserves).MotCle
                        lig = Space(Api_TreeDX(j1).Level * 2) & nomMaterial & " "
                        lig = lig & "{"
                        PrintLine(g_NbFicO, lig)
                        ' Only the point count and ptrMesh are used here: one u;v pair per point
                        ' is read from Api_TexCoordDX, with no sign change.
                        j99 = Api_PtrMeshSurfDX(Api_TreeDX(j1).PtrDeb).NbPtsMesh
                        j3 = Api_PtrMeshSurfDX(Api_TreeDX(j1).PtrDeb).ptrMesh
                        lig = Space(Api_TreeDX(j1).Level * 2 + 2) & FmtIntDX(j99) & ";"
                        PrintLine(g_NbFicO, lig)
                        For m2 = 1 To j99
                            lig = Space(Api_TreeDX(j1).Level * 2 + 2)
                            lig = lig & " " & Api_SpCv(Api_TexCoordDX(j3).X) & "; " & Api_SpCv(Api_TexCoordDX(j3).Y) & ";"
                            If m2 = j99 Then
                                lig = lig & ";"
                            Else
                                lig = lig & ","
                            End If
                            PrintLine(g_NbFicO, lig)
                            j3 = j3 + 1
                        Next
                        Api_Sp_RuptureLevelDX(g_NbFicO, j1, j2)
                        Continue For

                    ' Case 11 has an empty body, so it is the only code that falls out of the
                    ' Select into the block below. Every other unlisted code is skipped.
                    Case 11   'FIN FRAME
                    Case Else
                        Continue For
                End Select

                nomMaterial = Gl_MotsReserves(Api_TreeDX(j1).PtrMotsReserves).MotCle
                lig = Space(Api_TreeDX(j1).Level * 2) & nomMaterial & " "
                lig = lig & "{"
                PrintLine(g_NbFicO, lig)

                ' Writes NbPtsMesh and NbSurf as two count lines. It then writes NbSurf values
                ' from Api_ShortDX, starting at ptrSurf, one per line, with ',' between them and
                ' ';' after the last.
                j99 = Api_PtrMeshSurfDX(Api_TreeDX(j1).PtrDeb).NbPtsMesh
                m1 = Api_PtrMeshSurfDX(Api_TreeDX(j1).PtrDeb).NbSurf
                m4 = Api_PtrMeshSurfDX(Api_TreeDX(j1).PtrDeb).ptrSurf
                lig = Space(Api_TreeDX(j1).Level * 2 + 2) & FmtIntDX(j99) & ";"
                PrintLine(g_NbFicO, lig)
                lig = Space(Api_TreeDX(j1).Level * 2 + 2) & FmtIntDX(m1) & ";"
                PrintLine(g_NbFicO, lig)

                For m2 = 1 To m1
                    lig = Space(Api_TreeDX(j1).Level * 2 + 2) & FmtIntDX(Api_ShortDX(m4))
                    If m2 = m1 Then
                        lig = lig & ";"
                    Else
                        lig = lig & ","
                    End If
                    PrintLine(g_NbFicO, lig)
                    m4 = m4 + 1
                Next

                Api_Sp_RuptureLevelDX(g_NbFicO, j1, j2)
            Next

            ' Closes what is still open after the object's last entry, counting from that entry's
            ' Level-1 down to 0. A last Level of 3 writes braces indented 4, 2 and 0 spaces.
            For m2 = Api_TreeDX(Api_TbObjetsDX(j2).PtrFinTreesDX).Level - 1 To 0 Step -1
                lig = Space(m2 * 2) & "}"
                PrintLine(g_NbFicO, lig)
            Next
        Next
    End Sub

    ''' <summary>
    ''' Returns whatever text Cdr_Normal_Vers_CX puts into NB for X, so every number in the file
    ''' takes its format from that routine.
    ''' </summary>
    Public Function Api_SpCv(ByRef X As Double) As String
        Dim NB As String = ""
        Cdr_Normal_Vers_CX(X, NB)
        Api_SpCv = NB
    End Function

    ''' <summary>
    ''' When the next entry is not deeper, closes blocks after entry JTree: one brace per level,
    ''' from JTree's Level down to the next entry's Level inclusive. A Level of 3 followed by 2
    ''' writes two braces, indented 3 and 2 spaces plus one. A deeper next entry writes nothing,
    ''' which leaves the block open for its children.
    ''' </summary>
    Public Sub Api_Sp_RuptureLevelDX(ByRef NbFic As Integer, ByVal JTree As Integer, ByRef jobjet As Integer)
        Dim m1 As Integer
        Dim lig As String

        ' The object's last entry is left to the caller's closing loop, which also keeps JTree+1
        ' from being read beyond the object's slice.
        If JTree = Api_TbObjetsDX(jobjet).PtrFinTreesDX Then
            Exit Sub
        End If
        If Api_TreeDX(JTree + 1).Level <= Api_TreeDX(JTree).Level Then
            For m1 = Api_TreeDX(JTree).Level To Api_TreeDX(JTree + 1).Level Step -1
                lig = Space(m1) & " }"
                PrintLine(NbFic, lig)
            Next
        End If
    End Sub

End Module
