' Stand-in for the Windows text editor notepad.exe, which the compile starts to show its log: a
' window with the given file in a read-only text box.
Imports System.Windows.Forms

Module notepad

  Sub Main()
    Dim wFic As String = Command().Trim().Trim(""""c).Replace("\", "/")
    Dim wFrm As New Form With {.Text = Path.GetFileName(wFic) & " - notepad", .Width = 700, .Height = 500}
    wFrm.Controls.Add(New TextBox With {.Multiline = True, .ReadOnly = True, .ScrollBars = ScrollBars.Both, _
      .Dock = DockStyle.Fill, .Text = File.ReadAllText(wFic).Replace(vbCrLf, vbLf).Replace(vbLf, vbCrLf)})
    Application.Run(wFrm)
  End Sub

End Module
