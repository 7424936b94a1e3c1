' Placeholder: being written.
Module ImageTool
  Sub Main()
  End Sub
End Module
