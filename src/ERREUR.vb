''' <summary>
''' Looks up a numbered message for the current language in an INI error file and shows it in a
''' message box. A two-digit code at the start of the entry picks the icon and buttons, and the code
''' of the button pressed is returned.
''' </summary>
Module ERREUR
    Public Function AffErreur(ByRef WErr As Short) As Short
        Dim RetVal As Short
        Dim aErreur, aChaine, TitreBox As String
        Dim ValRet, TypeBox As Integer

        'Chargement message erreur
        aChaine = VARIABLE.Gl_Ini_Language & String.Format("{0:00000}", WErr)
        ' A missing key falls back to "48 Error", which shows as an error.
        aErreur = SYST.IniReadValue("ERR", aChaine, "48 Error", VARIABLE.Base_Erreur)
        ' The first two characters must be digits, or Parse throws.
        ValRet = Integer.Parse(aErreur.Substring(0, 2))
        If aErreur.Length > 3 Then
            ' The text starts at index 3, past the code and its separator, so "64 Saved" gives
            ' "Saved".
            aChaine = aErreur.Substring(3, aErreur.Length - 3)
        Else
            aChaine = ""
        End If

        Select Case ValRet
            Case 64 'Message d'information
                TitreBox = "Information"
                TypeBox = MsgBoxStyle.Information
                RetVal = MsgBox("(" & WErr.ToString & ") " & aChaine, TypeBox + MsgBoxStyle.OkOnly, TitreBox)
                Exit Select
            Case 32 'Message d'avertissement
                TitreBox = "Question ?"
                TypeBox = MsgBoxStyle.Question
                ' Only this case offers Yes and No, so its return value tells the caller which was
                ' chosen.
                RetVal = MsgBox("(" & WErr.ToString & ") " & aChaine, TypeBox + MsgBoxStyle.YesNo, TitreBox)
                Exit Select
            Case Else 'Message d'erreur
                TitreBox = "Error !!"
                TypeBox = MsgBoxStyle.Exclamation
                RetVal = MsgBox("(" & WErr.ToString & ") " & aChaine, TypeBox + MsgBoxStyle.OkOnly, TitreBox)
                Exit Select
        End Select
        Return RetVal
    End Function
End Module
