' Builds one textured strip entry in Api_TbPL3 per call from the current line Api_TbPL1, mapping
' the left (G) and right (D) edges of a segment's start and end onto texture coordinates. The
' texture's metre scale is Api_TbPL1.LargLig spread over its pixel width. FlTrt picks how the end
' edge is mapped. In the remainder case the segment is cut where the texture runs out, and the
' ByRef wPtDeb/wPtFin are rewritten so the caller can continue with the rest. Each entry's plan
' points are then turned by Gl_Pro_Airport_Dir and its texture coordinates scaled toward 0..1.
Partial Module Api_Sp

    Public Sub Api_Sp_Gene_Seg_TbPl3(ByRef LgM_Restant_en_Cours_sur_Tex As Double, ByRef LgSegM As Double, ByRef wPtDeb As PtDbleGD, ByRef wPtFin As PtDbleGD, ByVal FlTrt As Integer)

        Dim wX1 As Double
        Dim wY1 As Double
        Dim wAngle As Double
        Dim largtex_M As Double
        Dim hautTex_M As Double
        Dim hautTex_Pix As Double
        Dim largTex_Pix As Double
        Dim xTex0 As Double
        Dim Xmini As Double
        Dim Xmaxi As Double
        Dim xx As PtDbleGD

        '=====================================================================================================
        ' 
        ' FlTrt = 1 => Traitement linéique (puis restant)
        ' FlTrt = 2 => Traitement surfacique (puis restant)
        ' FlTrt = 0 => Traitement restant
        '
        '=====================================================================================================


        Call Api_Sp_Redim_TbPL3()
        ' Api_Sp_Redim_TbPL3 runs first so the slot at the incremented index exists; the entry
        ' takes its fields from Api_TbPL1, and only texture and end points are overwritten below.
        Api_Jmax_TbPL3 += 1
        Api_TbPL3(Api_Jmax_TbPL3) = Api_TbPL1

        ' Pixel counts are inclusive, and the height in metres uses the same metres per pixel as
        ' the width: yTex 0..9 with LargLig 20 gives 2 m per pixel, and xTex 0..49 gives 50
        ' pixels, 100 m.
        largTex_Pix = Api_TbPL1.yTexMax - Api_TbPL1.yTexMin + 1
        largtex_M = Api_TbPL1.LargLig / (Api_TbPL1.yTexMax - Api_TbPL1.yTexMin + 1)
        hautTex_Pix = Api_TbPL1.xTexMax - Api_TbPL1.xTexMin + 1
        hautTex_M = hautTex_Pix * largtex_M
        ' xTex0 is the pixel row where the unused texture starts: with 30 m remaining, (100 - 30)
        ' / 2 + 0 = 35.
        xTex0 = (hautTex_M - LgM_Restant_en_Cours_sur_Tex) / largtex_M + Api_TbPL1.xTexMin

        ' Each edge's texture X is offset from xTex0 by its distance from Xmini, so a slanted end
        ' keeps its slant on the texture.
        Xmini = Math.Min(wPtDeb.XG, wPtDeb.XD)
        Xmaxi = Math.Max(wPtFin.XG, wPtFin.XD)

        If FlTrt = 1 Then
            Api_TbPL3(Api_Jmax_TbPL3).PtDebTex.XG = xTex0 + (wPtDeb.XG - Xmini) / largtex_M
            Api_TbPL3(Api_Jmax_TbPL3).PtDebTex.XD = xTex0 + (wPtDeb.XD - Xmini) / largtex_M
            Api_TbPL3(Api_Jmax_TbPL3).PtDebTex.YG = Api_TbPL1.yTexMin
            Api_TbPL3(Api_Jmax_TbPL3).PtDebTex.YD = Api_TbPL1.yTexMax

            ' End edges are measured back from the full segment length, so the edge at Xmaxi lands
            ' at xTex0 + LgSegM / largtex_M.
            Api_TbPL3(Api_Jmax_TbPL3).PtFinTex.XG = xTex0 + (LgSegM / largtex_M) - ((Xmaxi - wPtFin.XG) / largtex_M)
            Api_TbPL3(Api_Jmax_TbPL3).PtFinTex.XD = xTex0 + (LgSegM / largtex_M) - ((Xmaxi - wPtFin.XD) / largtex_M)
            Api_TbPL3(Api_Jmax_TbPL3).PtFinTex.YG = Api_TbPL1.yTexMin
            Api_TbPL3(Api_Jmax_TbPL3).PtFinTex.YD = Api_TbPL1.yTexMax

        ElseIf FlTrt = 2 Then
            Api_TbPL3(Api_Jmax_TbPL3).PtDebTex.XG = xTex0 + (wPtDeb.XG - Xmini) / largtex_M
            Api_TbPL3(Api_Jmax_TbPL3).PtDebTex.XD = xTex0 + (wPtDeb.XD - Xmini) / largtex_M
            Api_TbPL3(Api_Jmax_TbPL3).PtDebTex.YG = Api_TbPL1.yTexMin
            Api_TbPL3(Api_Jmax_TbPL3).PtDebTex.YD = Api_TbPL1.yTexMax

            ' Whichever end edge lies at Xmaxi is pinned to the last texture row; the other keeps
            ' its offset from Xmini.
            If wPtFin.XG = Xmaxi Then
                Api_TbPL3(Api_Jmax_TbPL3).PtFinTex.XG = Api_TbPL1.xTexMax
                Api_TbPL3(Api_Jmax_TbPL3).PtFinTex.XD = xTex0 + (wPtFin.XD - Xmini) / largtex_M
            Else
                Api_TbPL3(Api_Jmax_TbPL3).PtFinTex.XD = Api_TbPL1.xTexMax
                Api_TbPL3(Api_Jmax_TbPL3).PtFinTex.XG = xTex0 + (wPtFin.XG - Xmini) / largtex_M
            End If

            Api_TbPL3(Api_Jmax_TbPL3).PtFinTex.YG = Api_TbPL1.yTexMin
            Api_TbPL3(Api_Jmax_TbPL3).PtFinTex.YD = Api_TbPL1.yTexMax
        Else

            Api_TbPL3(Api_Jmax_TbPL3).PtDebTex.XG = xTex0 + (wPtDeb.XG - Xmini) / largtex_M
            Api_TbPL3(Api_Jmax_TbPL3).PtDebTex.XD = xTex0 + (wPtDeb.XD - Xmini) / largtex_M
            Api_TbPL3(Api_Jmax_TbPL3).PtDebTex.YG = Api_TbPL1.yTexMin
            Api_TbPL3(Api_Jmax_TbPL3).PtDebTex.YD = Api_TbPL1.yTexMax

            ' Both end edges stop where the remaining texture ends, giving a square cut.
            Api_TbPL3(Api_Jmax_TbPL3).PtFinTex.XG = xTex0 + (LgM_Restant_en_Cours_sur_Tex / largtex_M)
            Api_TbPL3(Api_Jmax_TbPL3).PtFinTex.XD = xTex0 + (LgM_Restant_en_Cours_sur_Tex / largtex_M)
            Api_TbPL3(Api_Jmax_TbPL3).PtFinTex.YG = Api_TbPL1.yTexMin
            Api_TbPL3(Api_Jmax_TbPL3).PtFinTex.YD = Api_TbPL1.yTexMax

            '========================================================================================
            '  Replacment du Pt Fin réel
            '========================================================================================
            xx = wPtFin

            ' The cut lies the remaining length past Xmini in the line's local frame; its Y values
            ' stay those of the original end.
            wPtFin.XG = Xmini + LgM_Restant_en_Cours_sur_Tex
            wPtFin.XD = wPtFin.XG

            ' Turning by the negative line angle and adding Xc, Yc takes the cut back to plan
            ' coordinates; SYST.Mth_Rotation returns it in wX1, wY1.
            wAngle = SYST.Angle_degre_vers_radian(-Api_TbPL1.Angle)
            Call SYST.Mth_Rotation(wAngle, _
                                      wPtFin.XG, wPtFin.YG, wX1, wY1)
            Api_TbPL3(Api_Jmax_TbPL3).PtFin.XG = wX1 + Api_TbPL1.Xc
            Api_TbPL3(Api_Jmax_TbPL3).PtFin.YG = wY1 + Api_TbPL1.Yc

            ' Api_TbPL1.PtDeb moves to the cut so the next entry built from Api_TbPL1 starts where
            ' this one stops.
            Api_TbPL1.PtDeb.XG = wX1 + Api_TbPL1.Xc
            Api_TbPL1.PtDeb.YG = wY1 + Api_TbPL1.Yc


            Call SYST.Mth_Rotation(wAngle, _
                                      wPtFin.XD, wPtFin.YD, wX1, wY1)
            Api_TbPL3(Api_Jmax_TbPL3).PtFin.XD = wX1 + Api_TbPL1.Xc
            Api_TbPL3(Api_Jmax_TbPL3).PtFin.YD = wY1 + Api_TbPL1.Yc

            Api_TbPL1.PtDeb.XD = wX1 + Api_TbPL1.Xc
            Api_TbPL1.PtDeb.YD = wY1 + Api_TbPL1.Yc

            ' The ByRef points now hold the part still to cover, from the cut to the original end.
            wPtDeb = wPtFin
            wPtFin = xx
            '========================================================================================

        End If

        ' All four plan points are turned by the airport direction, with no translation.
        wAngle = SYST.Angle_degre_vers_radian(Gl_Pro_Airport_Dir)
        Call SYST.Mth_Rotation(wAngle, _
                                  Api_TbPL3(Api_Jmax_TbPL3).PtDeb.XG, Api_TbPL3(Api_Jmax_TbPL3).PtDeb.YG, wX1, wY1)
        Api_TbPL3(Api_Jmax_TbPL3).PtDeb.XG = wX1
        Api_TbPL3(Api_Jmax_TbPL3).PtDeb.YG = wY1

        Call SYST.Mth_Rotation(wAngle, _
                                  Api_TbPL3(Api_Jmax_TbPL3).PtDeb.XD, Api_TbPL3(Api_Jmax_TbPL3).PtDeb.YD, wX1, wY1)
        Api_TbPL3(Api_Jmax_TbPL3).PtDeb.XD = wX1
        Api_TbPL3(Api_Jmax_TbPL3).PtDeb.YD = wY1

        Call SYST.Mth_Rotation(wAngle, _
                                  Api_TbPL3(Api_Jmax_TbPL3).PtFin.XG, Api_TbPL3(Api_Jmax_TbPL3).PtFin.YG, wX1, wY1)
        Api_TbPL3(Api_Jmax_TbPL3).PtFin.XG = wX1
        Api_TbPL3(Api_Jmax_TbPL3).PtFin.YG = wY1

        Call SYST.Mth_Rotation(wAngle, _
                                  Api_TbPL3(Api_Jmax_TbPL3).PtFin.XD, Api_TbPL3(Api_Jmax_TbPL3).PtFin.YD, wX1, wY1)
        Api_TbPL3(Api_Jmax_TbPL3).PtFin.XD = wX1
        Api_TbPL3(Api_Jmax_TbPL3).PtFin.YD = wY1

        ' Texture X is divided by the height in pixels and capped at 1: row 35 of 50 becomes 0.7.
        Api_TbPL3(Api_Jmax_TbPL3).PtDebTex.XG = Api_TbPL3(Api_Jmax_TbPL3).PtDebTex.XG / hautTex_Pix
        Api_TbPL3(Api_Jmax_TbPL3).PtDebTex.XD = Api_TbPL3(Api_Jmax_TbPL3).PtDebTex.XD / hautTex_Pix
        Api_TbPL3(Api_Jmax_TbPL3).PtFinTex.XG = Api_TbPL3(Api_Jmax_TbPL3).PtFinTex.XG / hautTex_Pix
        Api_TbPL3(Api_Jmax_TbPL3).PtFinTex.XD = Api_TbPL3(Api_Jmax_TbPL3).PtFinTex.XD / hautTex_Pix
        If Api_TbPL3(Api_Jmax_TbPL3).PtDebTex.XG > 1 Then Api_TbPL3(Api_Jmax_TbPL3).PtDebTex.XG = 1
        If Api_TbPL3(Api_Jmax_TbPL3).PtDebTex.XD > 1 Then Api_TbPL3(Api_Jmax_TbPL3).PtDebTex.XD = 1
        If Api_TbPL3(Api_Jmax_TbPL3).PtFinTex.XG > 1 Then Api_TbPL3(Api_Jmax_TbPL3).PtFinTex.XG = 1
        If Api_TbPL3(Api_Jmax_TbPL3).PtFinTex.XD > 1 Then Api_TbPL3(Api_Jmax_TbPL3).PtFinTex.XD = 1

        ' Texture Y is flipped and scaled by SizeTexture, then floored at 0: with SizeTexture 256,
        ' row 9 gives 1 - 9/256, about 0.965.
        Api_TbPL3(Api_Jmax_TbPL3).PtDebTex.YG = (1 - (Api_TbPL3(Api_Jmax_TbPL3).PtDebTex.YG / Api_TbPL3(Api_Jmax_TbPL3).SizeTexture))
        Api_TbPL3(Api_Jmax_TbPL3).PtDebTex.YD = (1 - (Api_TbPL3(Api_Jmax_TbPL3).PtDebTex.YD / Api_TbPL3(Api_Jmax_TbPL3).SizeTexture))
        Api_TbPL3(Api_Jmax_TbPL3).PtFinTex.YG = (1 - (Api_TbPL3(Api_Jmax_TbPL3).PtFinTex.YG / Api_TbPL3(Api_Jmax_TbPL3).SizeTexture))
        Api_TbPL3(Api_Jmax_TbPL3).PtFinTex.YD = (1 - (Api_TbPL3(Api_Jmax_TbPL3).PtFinTex.YD / Api_TbPL3(Api_Jmax_TbPL3).SizeTexture))

        If Api_TbPL3(Api_Jmax_TbPL3).PtDebTex.YG < 0 Then Api_TbPL3(Api_Jmax_TbPL3).PtDebTex.YG = 0

        If Api_TbPL3(Api_Jmax_TbPL3).PtDebTex.YD < 0 Then Api_TbPL3(Api_Jmax_TbPL3).PtDebTex.YD = 0

        If Api_TbPL3(Api_Jmax_TbPL3).PtFinTex.YG < 0 Then Api_TbPL3(Api_Jmax_TbPL3).PtFinTex.YG = 0

        If Api_TbPL3(Api_Jmax_TbPL3).PtFinTex.YD < 0 Then Api_TbPL3(Api_Jmax_TbPL3).PtFinTex.YD = 0


    End Sub


End Module
