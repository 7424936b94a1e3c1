' Placeholder: being written.
Module I_MW_Net
  Sub Main()
  End Sub
End Module
