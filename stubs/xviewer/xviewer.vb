' Placeholder: being written.
Module xviewer
  Sub Main()
  End Sub
End Module
