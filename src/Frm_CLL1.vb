Option Strict Off
Option Explicit On

Public Class Frm_CLL1
    Inherits System.Windows.Forms.Form

    Private Sub Frm_CLL1_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        Pinit.PInit_AffLang_Frm_CLL1()

    End Sub

    ''' <summary>
    ''' As Frm_PPro reads its latitude: a number in -90..90 is decimal degrees, other text goes to
    ''' SysFS_Conv_Saisie_Lat; anything else shows error 1 and keeps the field.
    ''' </summary>
    Private Sub Txt_Lat_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles Txt_Lat.Validating
        Dim ret As Integer = 1
        Dim Lat As Double
        Txt_Lat.Text = Trim(Txt_Lat.Text)
        If IsNumeric(Txt_Lat.Text) Then
            Lat = PVal(Txt_Lat.Text)
            If Lat >= -90 And Lat <= 90 Then ret = 0
        Else
            SysFS_Conv_Saisie_Lat(Txt_Lat.Text, Lat, ret)
        End If
        If ret = 0 Then
            L_LatDec.Text = PTrim_CStr(Lat)
            L_LatDms.Text = Com_TrStrLat(Lat)
            L_LatMil.Text = Com_TrStrLatMil(Lat)
            Exit Sub
        End If
        Gl_ResFicerr = AffErreur(1)
        e.Cancel = True
    End Sub

    ''' <summary>
    ''' Same rules as the latitude, with the range -180..180 and SysFs_Conv_Saisie_Lon.
    ''' </summary>
    Private Sub Txt_Lon_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles Txt_Lon.Validating
        Dim ret As Integer = 1
        Dim Lon As Double
        Txt_Lon.Text = Trim(Txt_Lon.Text)
        If IsNumeric(Txt_Lon.Text) Then
            Lon = PVal(Txt_Lon.Text)
            If Lon >= -180 And Lon <= 180 Then ret = 0
        Else
            SysFs_Conv_Saisie_Lon(Txt_Lon.Text, Lon, ret)
        End If
        If ret = 0 Then
            L_LonDec.Text = PTrim_CStr(Lon)
            L_LonDms.Text = Com_TrStrLon(Lon)
            L_LonMil.Text = Com_TrStrLonMil(Lon)
            Exit Sub
        End If
        Gl_ResFicerr = AffErreur(1)
        e.Cancel = True
    End Sub

    ''' <summary>
    ''' Enter checks only the field it is pressed in, as Frm_PPro's fields do, so an empty other field
    ''' gives no error.
    ''' </summary>
    Private Sub Txt_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Txt_Lat.KeyDown, Txt_Lon.KeyDown
        If e.KeyCode <> Keys.Enter Then Exit Sub
        If sender Is Txt_Lat Then
            Call Txt_Lat_Validating(sender, New System.ComponentModel.CancelEventArgs())
        Else
            Call Txt_Lon_Validating(sender, New System.ComponentModel.CancelEventArgs())
        End If
    End Sub

    Private Sub Cmd_Close_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cmd_Close.Click
        ' Closing validates the field that has the focus; a refused field must not keep the form open.
        Txt_Lat.CausesValidation = False
        Txt_Lon.CausesValidation = False
        Me.Close()
        Txt_Lat.CausesValidation = True
        Txt_Lon.CausesValidation = True
    End Sub
End Class
