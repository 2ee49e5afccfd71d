''' <summary>
''' Holds a DataRow with its table and field, plus an AddedDeleted string; its constants repeat the
''' "=", "+" and "-" keys that BackTrackList emits.
''' </summary>
Public Class dbItem
    Public Const eUnchanged As String = "="
    Public Const eAdded As String = "+"
    Public Const eRemoved As String = "-"
    Public Property Table As String = ""
    Public Property Field As String = Nothing
    Public Property Row As DataRow = Nothing
    Public Property AddedDeleted As String
End Class
