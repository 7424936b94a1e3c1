' Stand-in for the image-library front end I_MW_Net.exe. Only function 2 is done, the one the
' compile calls: "<log>; 2;<24-bit bmp>;<8-bit mask bmp>;<tga out>" writes a 32-bit TGA whose
' colour comes from the 24-bit bitmap and whose alpha from the mask, then the log, whose first
' line is 0 for success and 1 for failure.
Module I_MW_Net

  Sub Main(ByVal Args() As String)
    Dim wArg() As String = Split(String.Join(" ", Args), ";")
    Dim wLog As String = Trim(wArg(0)).Replace("\", "/")
    Dim wRes As Integer = 1
    Try
      If Trim(wArg(1)) = "2" Then
        Dim wBmp As New Bitmap(Trim(wArg(2)).Replace("\", "/"))
        Dim wMask As New Bitmap(Trim(wArg(3)).Replace("\", "/"))
        Dim wOut As New BinaryWriter(File.Create(Trim(wArg(4)).Replace("\", "/")))
        ' Uncompressed true-colour TGA, 32 bits, 8 alpha bits, rows from the top.
        wOut.Write(New Byte() {0, 0, 2, 0, 0, 0, 0, 0, 0, 0, 0, 0})
        wOut.Write(CShort(wBmp.Width)) : wOut.Write(CShort(wBmp.Height))
        wOut.Write(New Byte() {32, &H28})
        For Y As Integer = 0 To wBmp.Height - 1
          For X As Integer = 0 To wBmp.Width - 1
            Dim C As Color = wBmp.GetPixel(X, Y)
            wOut.Write(New Byte() {C.B, C.G, C.R, wMask.GetPixel(X, Y).R})
          Next
        Next
        wOut.Close()
        wRes = 0
      End If
    Catch ex As Exception
      Console.Error.WriteLine(ex.Message)
    End Try
    File.WriteAllText(wLog, wRes & vbCrLf)
  End Sub

End Module
