Module StringExtensions
  <System.Runtime.CompilerServices.Extension> _
Public Function Replace(ByVal source As String, ByVal oldString As String, ByVal newString As String, ByVal comp As StringComparison) As String
    Dim index As Integer = source.IndexOf(oldString, comp)

    ' Replace every match
    Do While index >= 0

      ' Remove the old text

      source = source.Remove(index, oldString.Length)

      ' Add the replacement text

      source = source.Insert(index, newString)

      ' An empty oldString would match forever, so it is inserted once at the start: "ab" with ""
      ' to "x" gives "xab".
      If oldString.Length = 0 Then Exit Do
      ' The search resumes after the inserted text, so matches inside newString are skipped.
      index = source.IndexOf(oldString, index + newString.Length, comp)

    Loop

    ' Return the same object if no match found

    Return source

  End Function
End Module
