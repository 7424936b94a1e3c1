' Stand-in for the texture tool ImageTool.exe, for the one command the compile gives it:
' -o "<out>.dds" -dds -DXT3 -batch -nogui -nowarning -nomip "<in>.tga". It reads the 32-bit
' uncompressed TGA and writes it as a DXT3 DDS without mipmaps: per 4x4 block the explicit 4-bit
' alpha, then the block's per-channel maximum and minimum as the two colours.
Module ImageTool

  Sub Main(ByVal Args() As String)
    Dim wOut As String = "", wIn As String = ""
    For I As Integer = 0 To Args.Length - 1
      If Args(I) = "-o" Then
        I += 1 : wOut = Args(I)
      ElseIf Not Args(I).StartsWith("-") Then
        wIn = Args(I)
      End If
    Next
    Dim wTga() As Byte = File.ReadAllBytes(wIn.Replace("\", "/"))
    Dim W As Integer = BitConverter.ToUInt16(wTga, 12), H As Integer = BitConverter.ToUInt16(wTga, 14)
    Dim wTop As Boolean = (wTga(17) And &H20) <> 0
    Dim wDds As New BinaryWriter(File.Create(wOut.Replace("\", "/")))
    Dim wHead(31) As Integer
    ' DDS header: size, flags (caps, height, width, pixel format, linear size), height, width,
    ' linear size; pixel format at 18: size, FOURCC flag, "DXT3"; caps at 27: texture.
    wHead(0) = 124 : wHead(1) = &H81007 : wHead(2) = H : wHead(3) = W
    wHead(4) = ((W + 3) \ 4) * ((H + 3) \ 4) * 16
    wHead(18) = 32 : wHead(19) = 4 : wHead(20) = &H33545844 : wHead(27) = &H1000
    wDds.Write(&H20534444)
    For I As Integer = 0 To 30 : wDds.Write(wHead(I)) : Next
    For BY As Integer = 0 To H - 1 Step 4
      For BX As Integer = 0 To W - 1 Step 4
        Dim P(15, 3) As Integer, wMax() As Integer = {0, 0, 0}, wMin() As Integer = {255, 255, 255}
        Dim wAlpha As ULong = 0
        For K As Integer = 0 To 15
          Dim X As Integer = Math.Min(BX + K Mod 4, W - 1), Y As Integer = Math.Min(BY + K \ 4, H - 1)
          Dim O As Integer = 18 + wTga(0) + ((If(wTop, Y, H - 1 - Y)) * W + X) * 4
          For C As Integer = 0 To 3 : P(K, C) = wTga(O + C) : Next
          For C As Integer = 0 To 2
            wMax(C) = Math.Max(wMax(C), P(K, C)) : wMin(C) = Math.Min(wMin(C), P(K, C))
          Next
          wAlpha = wAlpha Or (CULng(P(K, 3) >> 4) << (4 * K))
        Next
        wDds.Write(wAlpha)
        Dim C0 As UShort = Rgb565(wMax), C1 As UShort = Rgb565(wMin)
        wDds.Write(C0) : wDds.Write(C1)
        ' Palette in 4-colour order: max, min, 2/3 max + 1/3 min, 1/3 max + 2/3 min.
        Dim wPal(3, 2) As Integer, wIdx As UInteger = 0
        For C As Integer = 0 To 2
          wPal(0, C) = wMax(C) : wPal(1, C) = wMin(C)
          wPal(2, C) = (2 * wMax(C) + wMin(C)) \ 3 : wPal(3, C) = (wMax(C) + 2 * wMin(C)) \ 3
        Next
        For K As Integer = 0 To 15
          Dim wBest As Integer = 0, wDist As Integer = Integer.MaxValue
          For J As Integer = 0 To 3
            Dim D As Integer = 0
            For C As Integer = 0 To 2 : D += (P(K, C) - wPal(J, C)) ^ 2 : Next
            If D < wDist Then wDist = D : wBest = J
          Next
          wIdx = wIdx Or (CUInt(wBest) << (2 * K))
        Next
        wDds.Write(wIdx)
      Next
    Next
    wDds.Close()
  End Sub

  ' Blue, green, red bytes to a 5-6-5 colour.
  Private Function Rgb565(ByVal BGR() As Integer) As UShort
    Return CUShort(((BGR(2) >> 3) << 11) Or ((BGR(1) >> 2) << 5) Or (BGR(0) >> 3))
  End Function

End Module
