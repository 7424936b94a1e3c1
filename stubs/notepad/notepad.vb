' Placeholder: being written.
Module notepad
  Sub Main()
  End Sub
End Module
