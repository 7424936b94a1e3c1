' Stand-in for the VB6 compatibility library's FileListBox (Microsoft.VisualBasic.Compatibility.VB6),
' which is not on this machine: a ListBox that lists the bare, sorted names of the files of Path
' that match one of the ";"-separated patterns of Pattern, without regard to case.
Namespace Global.Microsoft.VisualBasic.Compatibility.VB6

  Public Class FileListBox
    Inherits System.Windows.Forms.ListBox

    Private mPath As String = ""
    Private mPattern As String = "*.*"

    Public Property Path() As String
      Get
        Return mPath
      End Get
      Set(ByVal value As String)
        mPath = value
        Refresh()
      End Set
    End Property

    Public Property Pattern() As String
      Get
        Return mPattern
      End Get
      Set(ByVal value As String)
        mPattern = value
        Refresh()
      End Set
    End Property

    ' Reads the folder again.
    Public Overrides Sub Refresh()
      Items.Clear()
      If mPath <> "" AndAlso System.IO.Directory.Exists(mPath) Then
        Dim wNames As New List(Of String)
        For Each wFile As String In System.IO.Directory.GetFiles(mPath)
          Dim wName As String = System.IO.Path.GetFileName(wFile)
          For Each wPat As String In mPattern.Split(";"c)
            If wPat.Trim() <> "" AndAlso UCase(wName) Like UCase(wPat.Trim()) Then
              wNames.Add(wName)
              Exit For
            End If
          Next
        Next
        wNames.Sort(StringComparer.OrdinalIgnoreCase)
        Items.AddRange(wNames.ToArray())
      End If
      MyBase.Refresh()
    End Sub
  End Class

End Namespace
