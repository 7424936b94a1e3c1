' Stand-in for xviewer.exe, the DirectX model viewer that the object panel starts with "3D view"
' ticked ("xviewer.exe" -FileInput:<file>, waiting for it to exit). It reads that .x text file,
' prints what it holds (Frame and Mesh blocks, vertices and faces) and exits.
Module xviewer

  Sub Main(ByVal args() As String)
    Dim wFile As String = ""
    For Each wArg As String In args
      If wArg.StartsWith("-FileInput:", StringComparison.OrdinalIgnoreCase) Then wFile = wArg.Substring(11)
    Next
    If Not File.Exists(wFile) Then
      Console.WriteLine("xviewer: no file " & wFile)
      Exit Sub
    End If

    ' After "Mesh ... {" come the vertex count, the vertices, then the face count.
    Dim wFrames, wMeshes, wVertices, wFaces, wCount As Integer
    Dim wStep As Integer = 0
    For Each wLine As String In File.ReadAllLines(wFile)
      Dim wWords() As String = wLine.Trim().Split(" "c)
      If wWords(0) = "Frame" Then wFrames += 1
      If wWords(0) = "Mesh" Then wMeshes += 1 : wStep = 1 : Continue For
      If wStep = 1 AndAlso Integer.TryParse(wLine.Trim().TrimEnd(";"c), wCount) Then
        wVertices += wCount : wStep = 2 : Continue For
      End If
      If wStep = 2 AndAlso Integer.TryParse(wLine.Trim().TrimEnd(";"c), wCount) Then
        wFaces += wCount : wStep = 0
      End If
    Next
    Console.WriteLine("xviewer: " & wFile & ": " & wFrames & " Frame, " & wMeshes & " Mesh, " & wVertices & " vertices, " & wFaces & " faces")
  End Sub

End Module
