' Handles the picture box's mouse moves and wheel, the scroll bars, the form's keys and the
' project menus of Frm, all working on module-wide state shared with the rest of the form. Mouse
' moves turn the pointer into bitmap, latitude/longitude and metre readouts and, while route
' points are being edited, redraw the selection overlay onto a copy of the plain image. The wheel
' and scroll bars change Sais_CoeffZoom or the offsets, then call psais_aff_tout to redraw. Keys
' with Ctrl or Alt nudge the selected routes, points or objects, while Escape and Delete end or
' delete a selection. New, Open and the recent-file items each offer to save a loaded project,
' reset the display and flags, then load or create; Gl_FlProCharge and Sais_InhibitMove_Termine
' gate the save prompt and the mouse between these steps, and most handlers return at once while
' Gl_Inhibe_Api is 1.
Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Partial Public Class Frm
    Inherits System.Windows.Forms.Form

    '*
    '------------------------------------------------------------------------------
    '*                                           Traitement Click/Dblclick du Pic
    Private Sub Pic_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Pic.MouseMove

        Dim I, J, X1, Y1 As Double
        Dim Sais_MouseButtons As Integer
        Dim Move_Shift As Short
        Dim Move_MouseX As Double
        Dim Move_MouseY As Double
        Dim Sais_Evite_Evt As Short
        Dim Pos_XMin As Double
        Dim Pos_YMin As Double
        Dim Pos_XMax As Double
        Dim Pos_YMax As Double
        Dim XMinScreenBmp As Double
        Dim YMinScreenBmp As Double
        Dim XMaxScreenBmp As Double
        Dim YMaxScreenBmp As Double

        ' MouseButtons values are multiples of &H100000, so the division gives 1 for the left
        ' button, 2 for the right, 4 for the middle and 3 for left and right together; Option
        ' Strict Off lets the enum take part in the integer division.
        Sais_MouseButtons = e.Button \ &H100000
        Move_Shift = System.Windows.Forms.Control.ModifierKeys \ &H10000 'Bit 0 = Shift, Bit 1 = Ctrl, Bit 2 = Alt
        Move_MouseX = e.X
        Move_MouseY = e.Y
        '
        '----- Evite activation trop fréquente
        '
        If Gl_Inhibe_Api = 1 Then Exit Sub 'Selection Projet Termin 20/01/2010
        Sais_Evite_Evt = 0
        ' The New, Open and recent-file handlers set this to 0 when they unload a project, and
        ' Cmd_New_Click sets it to 1 once the new project and its bitmaps exist, so moves in
        ' between do nothing.
        If Sais_InhibitMove_Termine = 0 Then Exit Sub
        '
        '--- Swap Variables
        '
        Sais_Move_Button = Sais_MouseButtons 'Selection Projet Termin 20/01/2010
        Sais_Move_Shift = Move_Shift
        Sais_Move_MouseX = Move_MouseX
        Sais_Move_MouseY = Move_MouseY
        '
        '---- Controle position souris sur Pic ecran
        '
        If Sais_Move_MouseX < 0 Then Sais_Move_MouseX = 0
        If Sais_Move_MouseY < 0 Then Sais_Move_MouseY = 0
        ' A pointer held down can report positions outside the box; with a client width of 800, an
        ' X of 805 becomes 799 and an X of -3 becomes 0 before any conversion.
        If Sais_Move_MouseX > Pic.ClientRectangle.Width - 1 Then Sais_Move_MouseX = Pic.ClientRectangle.Width - 1
        If Sais_Move_MouseY > Pic.ClientRectangle.Height - 1 Then Sais_Move_MouseY = Pic.ClientRectangle.Height - 1
        '
        '--- Adresse Bmp
        '
        Call PSais_Pix_Pic_Vers_Ref(Sais_Move_MouseX, Sais_Move_MouseY, I, J)
        ' The address is taken from the box-clamped position, before the bitmap bounds below are
        ' applied, so it is shown only when that later test leaves Sais_Evite_Evt at 0.
        Sais_Move_MouseX_Adrbmp = I
        Sais_Move_MouseY_Adrbmp = J
        '
        '----- Teste si depasse
        '
        Pos_XMin = 0
        Pos_YMin = 0
        ' The first and last bitmap pixels are mapped to screen positions so the pointer can be
        ' tested against the area where the image is drawn, which may cover only part of the box.
        Call Psais_Pix_Ref_Vers_Pic(Pos_XMin, Pos_YMin, XMinScreenBmp, YMinScreenBmp)

        Pos_XMax = Gl_Pro_LargeurBmpIn - 1
        Pos_YMax = Gl_Pro_HauteurBmpIn - 1
        Call Psais_Pix_Ref_Vers_Pic(Pos_XMax, Pos_YMax, XMaxScreenBmp, YMaxScreenBmp)

        ' Any side out of range pulls the pointer onto the bitmap edge and raises Sais_Evite_Evt,
        ' which blanks the readouts below and stops the route redraw further down.
        If Sais_Move_MouseX < XMinScreenBmp Then Sais_Move_MouseX = XMinScreenBmp : Sais_Evite_Evt = 1
        If Sais_Move_MouseX > XMaxScreenBmp Then Sais_Move_MouseX = XMaxScreenBmp : Sais_Evite_Evt = 1
        If Sais_Move_MouseY < YMinScreenBmp Then Sais_Move_MouseY = YMinScreenBmp : Sais_Evite_Evt = 1
        If Sais_Move_MouseY > YMaxScreenBmp Then Sais_Move_MouseY = YMaxScreenBmp : Sais_Evite_Evt = 1
        If Sais_Evite_Evt <> 1 Then
            L_MouseBmp.Text = "Mouse " & VB.Trim(Str(Sais_Move_MouseX_Adrbmp)) & "x" & VB.Trim(Str(Sais_Move_MouseY_Adrbmp))
            'Calcul position decimale
            Call SysFS.Sp_LatLonRefPixel(Sais_Move_MouseX_Adrbmp, Sais_Move_MouseY_Adrbmp, Gl_Pro_UTMxOrig, Gl_Pro_UTMyOrig, Gl_Pro_UTMzoneOrig, Gl_Pro_HauteurBmpIn, Gl_Pro_LatMparPixel, Gl_Pro_LonMparPixel, X1, Y1)
            ' X1 comes back as latitude and Y1 as longitude, as the labels filled from them show.
            L_Lat.Text = SysFS.Com_TrStrLat(X1)
            L_Lon.Text = SysFS.Com_TrStrLon(Y1)
            ' Int floors, so the value is cut to 7 decimals toward minus infinity: 45.123456789
            ' shows 45.1234567 while -1.23456789 shows -1.2345679.
            L_LatDec.Text = "Lat:" & SYST.PTrim_CStr(VB.Int(X1 * 10000000) / 10000000)
            L_LonDec.Text = "Lon:" & SYST.PTrim_CStr(VB.Int(Y1 * 10000000) / 10000000)
            ' Metres from the left edge are the column times Gl_Pro_LonMparPixel, scaled by 100,
            ' passed through SYST.Mth_PartEnt and scaled back; column 250 at 0.5 m per pixel gives
            ' 125.
            L_PosX.Text = "X:" & SYST.PTrim_CStr(SYST.Mth_PartEnt(Sais_Move_MouseX_Adrbmp * Gl_Pro_LonMparPixel * 100) / 100)
            ' Rows count from the top of the bitmap but Y is measured up from the bottom row,
            ' hence height minus row minus 1: with a height of 1000, row 0 gives 999 and row 999
            ' gives 0, each times Gl_Pro_LatMparPixel.
            L_PosY.Text = "Y:" & SYST.PTrim_CStr(SYST.Mth_PartEnt((Gl_Pro_HauteurBmpIn - Sais_Move_MouseY_Adrbmp - 1) * Gl_Pro_LatMparPixel * 100) / 100)
        Else
            ' Outside the bitmap every readout is cleared rather than showing the clamped edge
            ' position.
            L_MouseBmp.Text = ""
            L_Lat.Text = ""
            L_Lon.Text = ""
            L_LatDec.Text = ""
            L_LonDec.Text = ""
            L_PosX.Text = ""
            L_PosY.Text = ""
        End If
        '
        '---- Traitement simiar to PrbcSais_Pic_MouseMove
        If Gl_FlTrtRoutes = 1 Then
            '---- Recopie des variables
            Sais_Move_Button = Sais_MouseButtons
            Sais_Move_Shift = Move_Shift
            Sais_Move_MouseX = Move_MouseX
            Sais_Move_MouseY = Move_MouseY
            ' The raw pointer copied back just above, not the clamped one, is converted into the
            ' shared Sais_Move_MouseX_cm and Sais_Move_MouseY_cm pair before the bounds test can
            ' exit.
            Call PSais_Pix_Pic_Vers_Ref(Sais_Move_MouseX, Sais_Move_MouseY, Sais_Move_MouseX_cm, Sais_Move_MouseY_cm)
            '
            '--- Affichage du point selectionne en cours
            '
            If Sais_Evite_Evt = 1 Then Exit Sub
            ' The overlay is redrawn only while inserting, extending or selecting route points;
            ' while extending, nothing happens until the first extremity is done, and nothing is
            ' drawn while a click is awaited.
            If Not (Sais_FlInsRtPt = 0 And Sais_FlExtrRtPt = 0 And Sais_FlSelRtPt = 0) Then
                If Sais_FlExtrRtPt = 1 And Sais_FlRt_1erExtrFait = 0 Then Exit Sub
                '-----Selection Projet Termin Laisser ce test pour eviter bug ainsi dans test affichage ci dessous
                If Sais_FlAttenteClick = 1 Then Exit Sub
                '
                '----- Efface pt1
                '
                If Gl_blClone_PicMod_Fait Then
                    ' The previous overlay is wiped by copying pixels from Gl_Bitmap_PicOr into
                    ' Gl_Bitmap_PicMod: only the Sais_Rect area, turned into screen pixels, when
                    ' Sais_Fl_Rect_calc is set, otherwise the whole client area. The enveloping
                    ' rectangle is recomputed last, after the new overlay is drawn and shown,
                    ' ready for the next move.
                    If Sais_Fl_Rect_calc Then
                        Call Psais_Pix_Ref_Vers_Pic(Sais_Rect_Xmin, Sais_Rect_Ymin, X1, Y1)
                        Call Psais_Pix_Ref_Vers_Pic(Sais_Rect_Xmax, Sais_Rect_Ymax, I, J)
                        ' Both corners are inclusive, hence the +1: screen corners (10,20) and
                        ' (40,50) copy a 31 by 31 block; the Double corners are turned into
                        ' Integer by implicit conversion, which rounds.
                        Gl_Graphics_Bitmap_PicMod.DrawImage(Gl_Bitmap_PicOr, New Rectangle(X1, Y1, I - X1 + 1, J - Y1 + 1), New Rectangle(X1, Y1, I - X1 + 1, J - Y1 + 1), GraphicsUnit.Pixel)
                    Else
                        Gl_Graphics_Bitmap_PicMod.DrawImage(Gl_Bitmap_PicOr, New Rectangle(0, 0, Pic.ClientRectangle.Width, Pic.ClientRectangle.Height), New Rectangle(0, 0, Pic.ClientRectangle.Width, Pic.ClientRectangle.Height), GraphicsUnit.Pixel)
                    End If
                End If
                '
                '------ Affiche les crdb
                '
                Call PSais_Aff_Ttes_Crbes_Sel()
                '
                '------ Affiche le pt extr par cnctn 23/09/2007
                '
                Call PSais_Aff_MovePt()
                '
                '----- Affiche les cbt
                '
                Call PSais_Aff_CrbPt_Sel()
                '
                '----Selection Projet Termin
                '
                Pic.Image = Gl_Bitmap_PicMod
                '
                '--- Rectangle mini qui enveloppe pour un redessin + rapide
                '
                Call PSais_Rt_Calc_rect_mini_rafraichissement()
            End If
        End If
        '
    End Sub

    '-------------------------------------------Controle mouvement des scroll bar
    Private Sub VScroll_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles VScroll.ValueChanged

        If Gl_Inhibe_Api = 1 Then Exit Sub 'Selection Projet Termin 20/01/2010
        ' While Sais_FlInhibe_Scroll is 1, value changes neither move the view nor redraw.
        If Sais_FlInhibe_Scroll = 1 Then Exit Sub
        ' Maximum - LargeChange + 1 is the highest value the bar can reach, and the middle of that
        ' range gives offset 0. With Maximum 109 and LargeChange 10 the range is 100: value 50
        ' gives 0, value 0 gives +Sais_VScroll_ValMax/2 and value 100 gives
        ' -Sais_VScroll_ValMax/2.
        Sais_Echelle_OffsetY = ((VScroll.Maximum - VScroll.LargeChange + 1) / 2 - VScroll.Value) * Sais_VScroll_ValMax / (VScroll.Maximum - VScroll.LargeChange + 1)
        Call psais_aff_tout()
        '----Selection Projet Termin
        Pic.Focus()

    End Sub

    Private Sub HScroll_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles HScroll.ValueChanged
        If Gl_Inhibe_Api = 1 Then Exit Sub 'Selection Projet Termin 20/01/2010
        If Sais_FlInhibe_Scroll = 1 Then Exit Sub
        ' Same mapping as the vertical bar, using Sais_HScroll_ValMax for the horizontal offset.
        Sais_Echelle_OffsetX = ((HScroll.Maximum - HScroll.LargeChange + 1) / 2 - HScroll.Value) * Sais_HScroll_ValMax / (HScroll.Maximum - HScroll.LargeChange + 1)
        Call psais_aff_tout()
        '----Selection Projet Termin
        Pic.Focus()
    End Sub
    ''' <summary>
    ''' Mono moves the focus on Ctrl or Alt with an arrow as on a plain arrow, so Frm_KeyDown never
    ''' sees the moves; as on Windows, those keys are left to KeyDown.
    ''' </summary>
    Protected Overrides Function ProcessDialogKey(ByVal keyData As Keys) As Boolean
        Select Case keyData And Keys.KeyCode
            Case Keys.Left, Keys.Right, Keys.Up, Keys.Down
                ' Returning False marks the key as not handled, so an arrow with Alt or Ctrl, with
                ' or without Shift, reaches Frm_KeyDown; plain arrows and every other key keep the
                ' base behaviour.
                If (keyData And (Keys.Alt Or Keys.Control)) <> Keys.None Then Return False
        End Select
        Return MyBase.ProcessDialogKey(keyData)
    End Function
    '----Selection Projet Termin--special touche clavier
    Private Sub Frm_KeyDown(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles MyBase.KeyDown
        Dim KeyCode As Integer = eventArgs.KeyCode
        Dim I As Integer
        Dim J As Double
        Dim X1, Y1 As Double
        Dim J1, J2, IPt, IPtSuiv, IndCrb, Ix As Integer

        '
        '---- Evite bug scroll bar
        '
        If Gl_Inhibe_Api = 1 Then Exit Sub 'Selection Projet Termin 20/01/2010 
        If KeyCode = System.Windows.Forms.Keys.ShiftKey Then Exit Sub
        ' Any key with Shift held is ignored, including Shift with Ctrl or Alt, so no nudge or
        ' command ever runs with Shift.
        If eventArgs.Shift Then Exit Sub '-- Evite shift
        '
        '----Selection Projet Termin--Ajout touche equivalent souris
        '
        If eventArgs.Alt Or eventArgs.Control Then
        Else
            Select Case KeyCode
                Case System.Windows.Forms.Keys.Tab
                    ' A plain Tab runs the tabulation button's click only while the button is
                    ' enabled; when it is disabled, Tab goes on to the checks below.
                    If Cmd_Tabul.Enabled Then
                        Call Cmd_Tabul_Click(Nothing, Nothing)
                        Exit Sub
                    End If
            End Select
        End If
        '
        '----Selection Projet Termin--translocation au clavier
        '
        If Gl_FlTrtRoutes = 1 Or Gl_FlTrtObjets = 1 Then
            ' In route or object mode, keys without Alt or Ctrl skip the nudge and go to
            ' SuitTouche, and Ctrl+Tab or Alt+Tab goes to TrtTab instead of moving anything.
            If eventArgs.Alt Or eventArgs.Control Then
            Else
                GoTo SuitTouche
            End If
            If KeyCode = System.Windows.Forms.Keys.Tab Then GoTo TrtTab
            If eventArgs.Control Then '--ctrl touch
                J = 1
            End If
            If eventArgs.Alt Then '--alt touch
                ' Alt is tested after Ctrl, so Ctrl+Alt together gives the Alt step of 5.
                J = 5
            End If
            ' The step is in bitmap units divided by the zoom coefficient: Alt at Sais_CoeffZoom 2
            ' moves 2.5, and Ctrl at 0.5 moves 2.
            J = J / Sais_CoeffZoom
            Select Case KeyCode
                Case System.Windows.Forms.Keys.Up '--up touch
                    X1 = 0
                    Y1 = -J 'Pour translocation verticale inversée
                Case System.Windows.Forms.Keys.Down
                    X1 = 0
                    Y1 = J
                Case System.Windows.Forms.Keys.Left
                    X1 = -J
                    Y1 = 0
                Case System.Windows.Forms.Keys.Right
                    X1 = J
                    Y1 = 0
                Case Else
                    Exit Sub
            End Select
            '
            '---- Translocation route
            '
            If Gl_FlTrtObjets <> 1 Then
                ' A route nudge needs at least one selected line. With one line or fewer, selected
                ' points take priority and go to TrtPt; otherwise nothing moves while Sais_FlSelRt
                ' is 1 or no route is in progress. With several lines every used slot is moved.
                If Sais_JNbTbSelLigMult = 0 Then Exit Sub
                If Sais_JNbTbSelLigMult <= 1 Then
                    If Sais_JNbTbSelPtsMult > 0 Then GoTo TrtPt
                    If Sais_FlSelRt = 1 Then Exit Sub
                    If Sais_Rt_Fl_EnCours = 0 Then Exit Sub
                End If
                ' Slots run up to Sais_JMaxTbSelLigMult and may have gaps, so only slots whose
                ' Fl_Used is 1 are moved.
                For I = 1 To Sais_JMaxTbSelLigMult
                    If Sais_TbSelLigMult(I).Fl_Used = 1 Then
                        IPt = Sais_TbSelLigMult(I).Ptr
                        ' A track also keeps its centre in Gl_TbPiste, which is shifted by the
                        ' same step so that it stays with its points.
                        If Sais_TbRt(IPt).TypeObjet = TypeObjet.E_Piste Then
                            IndCrb = Sais_TbRt(IPt).PtrDescr
                            Gl_TbPiste(IndCrb).XBmpRefCenter = Gl_TbPiste(IndCrb).XBmpRefCenter + X1
                            Gl_TbPiste(IndCrb).YBmpRefCenter = Gl_TbPiste(IndCrb).YBmpRefCenter + Y1
                        End If
                        J1 = Sais_TbRt(IPt).PtrDeb
                        J2 = Sais_TbRt(IPt).PtrFin
                        IPtSuiv = J1
                        ' Points form a chain linked by PtrSuiv from PtrDeb to PtrFin. The next
                        ' link is read ahead, and the walk stops only after moving PtrFin, so each
                        ' route's chain must lead to PtrFin; when PtrDeb equals PtrFin, only that
                        ' one point moves.
                        Ix = Sais_TbRtPt(IPtSuiv).PtrSuiv
                        Do While True
                            Sais_TbRtPt(IPtSuiv).X = Sais_TbRtPt(IPtSuiv).X + X1
                            Sais_TbRtPt(IPtSuiv).Y = Sais_TbRtPt(IPtSuiv).Y + Y1
                            If IPtSuiv = J2 Then Exit Do
                            IPtSuiv = Ix
                            Ix = Sais_TbRtPt(IPtSuiv).PtrSuiv
                        Loop
                    End If
                Next
                Call psais_aff_tout()
                Exit Sub
' Reached only through the GoTo above, when at most one line and some points are selected: each
' used point slot moves on its own, without the other points of its route.
TrtPt:
                For I = 1 To Sais_JMaxTbSelPtsMult
                    If Sais_TbSelPtsMult(I).Fl_Used = 1 Then
                        IPtSuiv = Sais_TbSelPtsMult(I).Ptr
                        Sais_TbRtPt(IPtSuiv).X = Sais_TbRtPt(IPtSuiv).X + X1
                        Sais_TbRtPt(IPtSuiv).Y = Sais_TbRtPt(IPtSuiv).Y + Y1
                    End If
                Next
                Call psais_aff_tout()
                Exit Sub
            End If
            '
            '--- Translocation objet
            '
            If Sais_JNbTbSelObjMult = 0 Then Exit Sub
            ' Objects follow the same rule: with none selected nothing happens, and a single
            ' object moves only when Gl_FlSelObjet is not 1 and an object is in progress.
            If Sais_JNbTbSelObjMult <= 1 Then
                If Gl_FlSelObjet = 1 Then Exit Sub
                If Gl_Obj_Fl_Encours = 0 Then Exit Sub
            End If
            For I = 1 To Sais_JMaxTbSelObjMult
                If Sais_TbSelObjMult(I).Fl_Used = 1 Then
                    IPt = Sais_TbSelObjMult(I).Ptr
                    Sais_TbS_Objet(IPt).PosXBmp = Sais_TbS_Objet(IPt).PosXBmp + X1
                    Sais_TbS_Objet(IPt).PosYBmp = Sais_TbS_Objet(IPt).PosYBmp + Y1
                End If
            Next
            Call psais_aff_tout()
            Exit Sub
        End If
SuitTouche:
        ' Reached by plain keys in route or object mode and by every key outside those modes; any
        ' modifier ends here, and outside both modes the jump to TrtErr ends the handler.
        If eventArgs.Shift Or eventArgs.Alt Or eventArgs.Control Then Exit Sub
        If Gl_FlTrtRoutes <> 1 Then If Gl_FlTrtObjets <> 1 Then GoTo TrtErr
        '
        '----Selection Projet Termin--effacement multi
        '
        If Gl_FlTrtRoutes = 1 Then 'Selection Projet Termin 21/02/2010
            Select Case KeyCode
                Case System.Windows.Forms.Keys.Escape
                    If Sais_RtPt_Fl_EnCours = 1 Then
                        Call PSais_FinSituation()
                    ElseIf Sais_Rt_Fl_EnCours = 1 Then
                        Call PSais_VideTable_RtMult()
                    End If
                    Call psais_aff_tout()
                    '----Selection Projet Termin
                    Pic.Focus()
                    ' After Escape empties the point and line selections, these three flags return
                    ' to the state Cmd_New_Click sets for a new project: route selection on, no
                    ' route in progress, and waiting for a double click.
                    If Sais_JNbTbSelPtsMult = 0 And Sais_JNbTbSelLigMult = 0 Then
                        Sais_FlSelRt = 1
                        Sais_Rt_Fl_EnCours = 0
                        Sais_FlWaitingDbleClick = 1
                    End If
                Case System.Windows.Forms.Keys.Delete
                    ' Delete calls the same click handler in route and in object mode, passing
                    ' Nothing for both arguments.
                    Cmd_Sup_Route_Ou_Pt_Click(Nothing, Nothing)
                    '----Selection Projet Termin
                    Pic.Focus()
            End Select
        Else 'Selection Projet Termin 21/02/2010
            Select Case KeyCode
                Case System.Windows.Forms.Keys.Escape
                    ' Escape empties the object selection only while an object is in progress.
                    If Gl_Obj_Fl_Encours = 1 Then Call PSais_VideTable_ObjMult()
                    Call psais_aff_tout()
                    '----Selection Projet Termin
                    Pic.Focus()
                    ' These flags are the object counterparts of the route flags reset on Escape
                    ' above.
                    If Sais_JNbTbSelObjMult = 0 Then
                        Gl_FlSelObjet = 1
                        Gl_Obj_Fl_Encours = 0
                        Sais_FlWaitingDbleClick = 1
                    End If
                    Exit Sub
                Case System.Windows.Forms.Keys.Delete
                    Cmd_Sup_Route_Ou_Pt_Click(Nothing, Nothing)
                    '----Selection Projet Termin
                    Pic.Focus()
                    Exit Sub
            End Select
        End If
        Exit Sub
' Ctrl+Tab or Alt+Tab in route or object mode lands here, then falls through to TrtErr, which ends
' the handler.
TrtTab:
        If Cmd_Tabul.Enabled Then Call Cmd_Tabul_Click(Nothing, Nothing)
TrtErr:
    End Sub


    '---- Constructeur classe
    '
    Public Sub New()
        MyBase.New()

        'Cet appel est requis par le Concepteur Windows Form.
        InitializeComponent()
        '-- Add any initialization after the InitializeComponent() call.
        '
        '-- Evite data chargée avant fenetre visualisation
        '
        Gl_FlProCharge = 0

        '
        '----- produit information commande
        '
        Gl_LigCommand = VB.Command()
        ' The command line may hold a project path; only a quoted path is unwrapped, and an
        ' unquoted one is kept as it is.
        Gl_LigCommand = Trim(Gl_LigCommand)
        ' Three characters is the shortest quoted name, a quote, one character and a quote;
        ' anything shorter becomes empty.
        If Len(Gl_LigCommand) < 3 Then Gl_LigCommand = ""
        If Mid(Gl_LigCommand, 1, 1) <> Chr(34) Then GoTo SuitCom
        '
        '----- garde ce qui est entre guillemets
        '
        If Mid(Gl_LigCommand, Len(Gl_LigCommand), 1) = Chr(34) Then
            ' Mid from position 2 for Len - 2 characters drops both quotes, so "x y.CdX" in quotes
            ' becomes x y.CdX.
            Gl_LigCommand = Mid(Gl_LigCommand, 2, Len(Gl_LigCommand) - 2)
        Else
            ' A leading quote with no quote as the very last character, as in a quoted name
            ' followed by more text, discards the whole line.
            Gl_LigCommand = ""
        End If
SuitCom:
    End Sub


    '--------------------------------------------- Menu parametres généraux
    Private Sub Mnu_Param_Gene_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Mnu_Param_Gene.Click

        If Gl_Inhibe_Api = 1 Then Exit Sub 'Selection Projet Termin 20/01/2010
        FrmG.ShowDialog()

    End Sub
    '-------------------------------------------------- file New Projet            

    Private Sub Mnu_File_Prec1_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Mnu_File_Prec1.Click
        ' Each of the four recent-file items passes its own caption to Click_mnu_File_Prec as the
        ' project path.
        Click_mnu_File_Prec(Mnu_File_Prec1.Text)
    End Sub


    ''' <summary>
    ''' The save prompt and the unload run before the path is checked, so an empty or missing path
    ''' leaves no project loaded.
    ''' </summary>
    Sub Click_mnu_File_Prec(ByVal wmnu_File_Prec As String)

        '--- Click sur menu Processus precedent
        Dim wResponse As Integer
        Dim wNomPro As String
        Dim wLigerr As String
        Dim wkey As Short

        If Gl_Inhibe_Api = 1 Then Exit Sub 'Selection Projet Termin 20/01/2010
        '
        '---- Traitement erreur si nom de fichier non evalue
        '
        '20/01/2010
        '
        If Gl_FlProCharge <> 0 Then   '---- Choix Save
            ' The prompt appears only while a project is loaded. Cancel returns with nothing
            ' changed; Yes saves through PInit_Save with key 0 and an empty message; No skips the
            ' save. Both Yes and No then reset all situations.
            wLigerr = "Err0013"
            wResponse = MsgBox(SYST.Sys_Lang(wLigerr) & " " & UCase(Gl_Pro_NomProjet) & " ?", MsgBoxStyle.YesNoCancel, "AptCndrX")
            If wResponse = MsgBoxResult.Cancel Then
                Exit Sub
            ElseIf wResponse = MsgBoxResult.Yes Then
                wkey = 0
                wLigerr = ""
                Call PInit_Save(wkey, wLigerr)
            End If
            '
            '----- Re-initialisation de l'ensemble des situations   
            '
            Call pSais_Reinit_AllSituations()
        End If
        '
        '--- re-initialisation de l'affichage
        '
        L_MouseBmp.Text = ""
        L_Lat.Text = ""
        L_Lon.Text = ""
        L_LatDec.Text = ""
        L_LonDec.Text = ""
        L_PosX.Text = ""
        L_PosY.Text = ""
        '
        '------- Raz valeurs par defaut des buttons et RAZ Menu 
        '
        Call PInit_RazPicButtonMnu()
        '
        '---- re-affiche le path&nom de projet dans le Form
        '
        Me.Text = "AptCndrX V5.0.0 13/03/2010"
        ' From here the form counts as empty: later save prompts are skipped and mouse moves are
        ' ignored until a project is ready again.
        Gl_FlProCharge = 0    ' Pas de projet charge
        '
        '----Inhibition Move
        '
        Sais_InhibitMove_Termine = 0
        Pic.Cursor = System.Windows.Forms.Cursors.Cross


        wNomPro = wmnu_File_Prec
        If wNomPro = "" Then
            ' Error 33 is reported both for an empty path and for a file that no longer exists.
            wkey = 33
            Gl_ResFicerr = AffErreur(wkey)
            Exit Sub
        End If
        If Not System.IO.File.Exists(wNomPro) Then
            '---- chgt raz saisie
            wkey = 33
            Gl_ResFicerr = AffErreur(wkey)
            ' For a missing file, the recent-files menu is also updated, with key 2, whereas
            ' Cmd_New_Click passes key 1 after creating a project.
            wkey = 2
            Call PInit_Maj_MnuFiles(wNomPro, wkey)
            Exit Sub
        End If
        Gl_Pro_NomProjet = wNomPro
        '
        '----Selection Projet Termin traitement si nom de fichier evalue en parametres
        '
        Cursor.Current = System.Windows.Forms.Cursors.WaitCursor
        ' Flags, pixel coefficients, scroll and situation flags are prepared before PInit_EndLoad
        ' receives the path; Mnu_File_Open_Click runs the same five calls in the same order.
        Call PSais_Init_Flags()
        Call PInit_Coeff_Pix()
        Call PSais_InitInit_Scroll()
        Call PSais_RazFlSituation()
        Call PInit_EndLoad(wNomPro)

    End Sub 'Selection Projet Termin

    Private Sub Mnu_File_Prec2_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Mnu_File_Prec2.Click
        Click_mnu_File_Prec(Mnu_File_Prec2.Text)
    End Sub

    Private Sub Mnu_File_Prec3_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Mnu_File_Prec3.Click
        Click_mnu_File_Prec(Mnu_File_Prec3.Text)
    End Sub

    Private Sub Mnu_File_Prec4_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Mnu_File_Prec4.Click
        Click_mnu_File_Prec(Mnu_File_Prec4.Text)
    End Sub

    Private Sub Pic_MouseWheel(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Pic.MouseWheel

        '--- Zoom
        '20/01/2010
        Dim Pic_SourisX As Double = e.X
        Dim Pic_SourisY As Double = e.Y
        Dim X0_I, Y0_I, X1_I, Y1_I, IPt_X, IPt_Y As Double

        If Gl_Inhibe_Api = 1 Then Exit Sub 'Selection Projet Termin 20/01/2010
        '
        '
        Call Psais_Pix_Ref_Vers_Pic(0, 0, X0_I, Y0_I)
        ' A wheel turn is ignored unless the pointer lies between the screen positions of the
        ' bitmap's first and last pixels.
        Call Psais_Pix_Ref_Vers_Pic(Gl_Pro_LargeurBmpIn - 1 + 0, Gl_Pro_HauteurBmpIn - 1 + 0, X1_I, Y1_I)
        If e.X < X0_I Then Exit Sub
        If e.X > X1_I Then Exit Sub
        If e.Y < Y0_I Then Exit Sub
        If e.Y > Y1_I Then Exit Sub
        ' The aimed map point is taken at the zoom it was aimed at.
        Call PSais_Pix_Pic_Vers_Ref(Pic_SourisX, Pic_SourisY, IPt_X, IPt_Y)
        '
        '----- Change coefficient zoom et aff si plage dispo
        '
        If e.Delta < 0 Then    'Vers arriere
            ' Zooming out subtracts 1 from 3 upward and divides by 1.5 below, with a floor of
            ' 0.125: 3 gives 2, then 1.333, 0.889, 0.593, 0.395, 0.263, 0.176, and then 0.117 is
            ' raised to 0.125.
            If Sais_CoeffZoom <= 0.125 Then GoTo SuitZoom
            '------- 20/01/2010
            If Sais_CoeffZoom >= 3 Then
                Sais_CoeffZoom = Sais_CoeffZoom - 1
            Else
                Sais_CoeffZoom = Sais_CoeffZoom / 1.5
            End If
            If Sais_CoeffZoom < 0.125 Then Sais_CoeffZoom = 0.125
        ElseIf e.Delta > 0 Then    'Vers avant
            ' Zooming in multiplies by 1.5 below 1 and adds 1 from 1 upward, but only while the
            ' coefficient is at most 20, so it never exceeds 21. The two directions are not mirror
            ' steps: 2 zooms in to 3 but 3 zooms out to 2, while 2 zooms out to 1.333.
            If Sais_CoeffZoom > 20 Then GoTo SuitZoom
            '------- 20/01/2010
            If Sais_CoeffZoom >= 1 Then
                Sais_CoeffZoom = Sais_CoeffZoom + 1
            Else
                Sais_CoeffZoom = Sais_CoeffZoom * 1.5
            End If
        End If
' A Delta of 0, or a coefficient already at its limit, leaves the zoom unchanged but still
' re-centres on the aimed point and redraws.
SuitZoom:
        '
        '----Centre l'affichage sur le Pt vise (memorise)
        '
        Call PSais_CalcCenterScreen_Dem(IPt_X, IPt_Y)
        Call psais_aff_tout()
        '----Selection Projet Termin
        Pic.Focus()
    End Sub


    Private Sub Pic_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles Pic.Paint

    End Sub

    '-------------------------------------------------- FileNew Projet            
    Private Sub Cmd_New_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Cmd_New.Click

        Dim wGraphics As Graphics

        Dim wResponse As Integer
        Dim wNomPro As String
        Dim wLigerr As String
        Dim wkey As Short

        If Gl_Inhibe_Api = 1 Then Exit Sub 'Selection Projet Termin 20/01/2010
        '
        '----  Print saving before New
        '
        If Gl_FlProCharge <> 0 Then   '---- Choix Save
            wLigerr = "Err0013"
            wResponse = MsgBox(SYST.Sys_Lang(wLigerr) & " " & UCase(Gl_Pro_NomProjet) & " ?", MsgBoxStyle.YesNoCancel, "AptCndrX")
            If wResponse = MsgBoxResult.Cancel Then
                Exit Sub
            ElseIf wResponse = MsgBoxResult.Yes Then
                wkey = 0
                wLigerr = ""
                Call PInit_Save(wkey, wLigerr)
            End If
            '
            '----- Re-initialisation de l'ensemble des situations   
            '
            Call pSais_Reinit_AllSituations()
            ' Besides the unload steps shared with Click_mnu_File_Prec, the box is cleared here
            ' through a temporary Graphics that is disposed of at once.
            wGraphics = Pic.CreateGraphics()
            wGraphics.Clear(Pic.BackColor)
            wGraphics.Dispose()
            '
            '--- re-initialisation de l'affichage
            '
            L_MouseBmp.Text = ""
            L_Lat.Text = ""
            L_Lon.Text = ""
            L_LatDec.Text = ""
            L_LonDec.Text = ""
            L_PosX.Text = ""
            L_PosY.Text = ""
            '
            '------- Raz valeurs par defaut des buttons et RAZ Menu 
            '
            Call PInit_RazPicButtonMnu()
            Me.Text = "AptCndrX V5.0.0 13/03/2010"
            Gl_FlProCharge = 0
            '
            '----- pas de projet charge
            '
            '----Selection Projet Termin
            Sais_InhibitMove_Termine = 0
            Pic.Cursor = System.Windows.Forms.Cursors.Cross
        End If
        '
        '------- RAZ Flags Radio Button
        '
        Gl_FlOkNewPro = 0
        ' Gl_FlOkNewPro is cleared before the naming dialog and read after it; a value still 0
        ' means creation was abandoned. Gl_FlFrm_NewEnCreation goes back to 0 on that path and on
        ' every later exit.
        Gl_FlFrm_NewEnCreation = 1 'Charg-Maj moniteur 14/03/2006
        Call PSais_Init_Flags()
        Frm_PPro.ShowDialog()    '--- Création nom de fichier new
        If Gl_FlOkNewPro = 0 Then
            Gl_FlFrm_NewEnCreation = 0
            Exit Sub
        End If
        '
        '----- Attention: les fichiers sont charges par cette s/prg
        '
        wNomPro = Gl_Pro_NomProjet
        '
        '-- erreur fichier déjà crée
        '
        If System.IO.File.Exists(wNomPro) Then
            '---- chgt raz saisie
            wkey = 34
            ' A new project may not overwrite an existing file: error 34 is shown, and any project
            ' loaded before has already been unloaded above.
            Gl_ResFicerr = AffErreur(wkey)
            Gl_FlFrm_NewEnCreation = 0
            Exit Sub
        End If
        '------ Charg-Maj moniteur 14/03/2006
        '
        '--- Evite variables pas encore initialisées quelqu'ue soit le point d'entrée
        '
        Gl_FlProCharge = 1
        '
        '---- Init table des situations    
        '
        Call PSais_Init_Tables()
        Call PInit_Coeff_Pix()
        '
        '--- Scroll
        '
        Call PSais_InitInit_Scroll()
        '
        '------ Charg-Maj moniteur 14/03/2006
        '
        '-------  Flag emission et reception structure FS
        '
        Sais_FlModProjet = 0
        '
        '---- Init Scroll
        '
        Call PSais_DebScroll()
        '
        '---- Affiche Image FS dans PIC
        '
        Call PSais_LoadWPic()
        '
        'Set reinitialisation Fl_Visible et menu deja charges               
        '
        wkey = 1
        Call PInit_Maj_MnuFiles(wNomPro, wkey)    'Maj Files deja chrg
        '
        '---- modif path&nom de projet dans le Form
        '
        Me.Text = "AptCndrX V5.0.0 13/03/2010" + "  " & wNomPro
        '
        '---- modif contexte saisie, supprime prises cmde saisie
        '
        Call PInit_EnabledMnuButton_Sais_ChrgtFilFait()
        Call PSais_RazFlSituation()
        '
        '----- Re-dimension des zones bmp au format ecran
        '
        Gl_Bitmap_PicOr = New Bitmap(Pic.ClientRectangle.Width, Pic.ClientRectangle.Height, Imaging.PixelFormat.Format24bppRgb)
        ' Both bitmaps match the client size: Gl_Bitmap_PicOr is what Pic_MouseMove copies back
        ' from to wipe the overlay, and Gl_Bitmap_PicMod, drawn on through
        ' Gl_Graphics_Bitmap_PicMod, becomes Pic.Image there.
        Gl_Bitmap_PicMod = New Bitmap(Pic.ClientRectangle.Width, Pic.ClientRectangle.Height, Imaging.PixelFormat.Format32bppRgb)
        Gl_Graphics_Bitmap_PicMod = Graphics.FromImage(Gl_Bitmap_PicMod)
        '
        Gl_FlFrm_NewEnCreation = 0 'Charg-Maj moniteur 14/03/2006
        '----Selection Projet Termin
        Sais_InhibitMove_Termine = 1 'Selection Projet Termin
        '
        '--- traitement piste
        '
        Gl_FlTrtRoutes = 1
        ' A new project starts in route mode, waiting for a double click to select a route; Escape
        ' in Frm_KeyDown returns to this same state.
        Sais_FlSelRt = 1
        Sais_Rt_Fl_EnCours = 0
        Sais_FlWaitingDbleClick = 1
        If Gl_Piste_Apt_Bl Then
            ' When Gl_Piste_Apt_Bl is set, a track is created at once, and the waiting, selection
            ' and point-in-progress flags are cleared.
            Call PSais_Creat_Piste_Sur_New_Projet()
            '-- Force etat pour attendre selection
            Sais_FlWaitingDbleClick = 0
            Sais_FlSelRt = 0
            Sais_RtPt_Fl_EnCours = 0
        End If

        Call psais_aff_tout()
        '----Selection Projet Termin
        Cursor.Current = System.Windows.Forms.Cursors.Default
        Pic.Focus()

    End Sub

    '-------------------------------------------------- Changement Projet            

    Private Sub Mnu_Param_File_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Mnu_Param_File.Click
        If Gl_Inhibe_Api = 1 Then Exit Sub 'Selection Projet Termin 20/01/2010

        ' Opens the same project dialog as Cmd_New_Click, without first clearing Gl_FlOkNewPro or
        ' setting Gl_FlFrm_NewEnCreation.
        Frm_PPro.ShowDialog()

    End Sub

    '--------------------------------------------------- File Open                  

    Private Sub Mnu_File_Open_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Mnu_File_Open.Click
        '-----Plusieurs situations
        '
        Dim wResponse As Integer
        Dim wLigerr As String

        If Gl_Inhibe_Api = 1 Then Exit Sub 'Selection Projet Termin 20/01/2010
        '
        '---- Traitement erreur si nom de fichier non evalue
        '
        '20/01/2010
        '
        If Gl_FlProCharge <> 0 Then   '---- Choix Save
            wLigerr = "Err0013"
            wResponse = MsgBox(SYST.Sys_Lang(wLigerr) & " " & UCase(Gl_Pro_NomProjet) & " ?", MsgBoxStyle.YesNoCancel, "AptCndrX")
            If wResponse = MsgBoxResult.Cancel Then
                Exit Sub
            ElseIf wResponse = MsgBoxResult.Yes Then
                Dim wkey As Short = 0
                wLigerr = ""
                Call PInit_Save(wkey, wLigerr)
            End If
            ' Unlike Click_mnu_File_Prec, this path does not clear the readout labels, and the
            ' project counts as unloaded before the file dialog opens, so cancelling the dialog
            ' leaves no project loaded.
            Call pSais_Reinit_AllSituations()
            Call PInit_RazPicButtonMnu()
            Gl_FlProCharge = 0	'--- on recharge Pic
            Sais_InhibitMove_Termine = 0
            Me.Text = "AptCndrX V5.0.0 13/03/2010"
        End If
        If Gl_Ini_Language = "US" Then
            CMopen.Title = "Loading a project"
        Else
            CMopen.Title = "Chargement d'un Projet"
        End If
        CMopen.InitialDirectory = Base_Path
        CMopen.FileName = ""
        ' Only .CdX files are offered, starting in Base_Path with no name preselected.
        CMopen.Filter = "AptCndrX (*.CdX)|*.CdX"
        CMopen.FilterIndex = 1
        If CMopen.ShowDialog <> System.Windows.Forms.DialogResult.OK Then Exit Sub
        '
        '---- Nom du projet   
        '
        Gl_Pro_NomProjet = CMopen.FileName
        '--- Nom du projet
        '
        Dim wnompro As String = Gl_Pro_NomProjet
        ' This is the same five-call load sequence as in Click_mnu_File_Prec, here without that
        ' method's File.Exists check.
        Cursor.Current = System.Windows.Forms.Cursors.WaitCursor
        Call PSais_Init_Flags()
        Call PInit_Coeff_Pix()
        Call PSais_InitInit_Scroll()
        Call PSais_RazFlSituation()
        Call PInit_EndLoad(wnompro)
    End Sub
End Class
