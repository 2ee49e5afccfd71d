' Keeps a stack of old parameter values for each sync event so they can be put back later.
' clsParamLayer holds three Collections kept in step by position, the "pseudo index": event IDs, a
' sequential flag and a clsParamHistoryItem history. AddParam registers an event or empties its
' existing history, ChangeParam pushes an old value onto that event's history, and RestoreParam
' pops one value by position. ChangeParam records nothing for an event until AddParam has
' registered it.
Option Compare Binary
Option Explicit On
Imports System.Runtime.InteropServices

Friend Class clsParamHistoryItem
    Const ErrModId As String = "clsParamHistoryItem: "
    Private lHistCol As List(Of String) = New List(Of String)

    ''' <summary>
    ''' Zero-based access into lHistCol, unlike the one-based Collections in clsParamLayer.
    ''' </summary>
    Private Property HistItem(ByVal idx As Short) As String
        Get
            HistItem = lHistCol(idx)
        End Get
        Set(ByVal Value As String)
            lHistCol(idx) = Value
        End Set
    End Property

    ReadOnly Property TotalItems() As Short
        Get
            TotalItems = lHistCol.Count
        End Get
    End Property

    Public Sub AddHistItem(ByVal OldValue As String)
        lHistCol.Add(OldValue)
    End Sub

    ''' <summary>
    ''' With no argument it pops the newest entry, so the list behaves as a stack: with 3 items,
    ''' index 2 is removed and returned. ItemIDX is ByRef, so a caller's variable is overwritten
    ''' with the resolved index. An empty list or an out-of-range index shows a message and returns
    ''' "".
    ''' </summary>
    Public Function RemoveHistItem(Optional ByRef ItemIDX As Short = -1) As String
        If ItemIDX < 0 Then ItemIDX = lHistCol.Count - 1
        If ItemIDX >= 0 And ItemIDX <= lHistCol.Count - 1 Then
            RemoveHistItem = lHistCol.Item(ItemIDX)
            lHistCol.RemoveAt(ItemIDX)
        Else
            gUserMsgBox(" there are no items in the history array", MsgBoxStyle.Information, "Quasi 97", 0)
            RemoveHistItem = ""
        End If

    End Function
End Class


<ComVisible(True), ClassInterface(ClassInterfaceType.AutoDual)>
Public Class clsParamLayer
    ''' <summary>
    ''' Same position in all three Collections refers to the same event; positions are 1-based.
    ''' </summary>
    Private lHistory As Collection = New Collection
    Private lSequential As Collection = New Collection
    Private lSyncEventID As Collection = New Collection

    ReadOnly Property TotalEvents() As Short
        Get
            TotalEvents = lSyncEventID.Count
        End Get
    End Property

    ''' <summary>
    ''' PseudoIdx is a position in the Collections, not an event ID.
    ''' </summary>
    Public Function EventID(ByRef PseudoIdx As Short) As Short
        EventID = lSyncEventID.Item(PseudoIdx)
    End Function

    Public Function AddParam(ByRef EventID As Short, ByRef Sequential As Boolean) As Boolean
        Dim li As Short
        Dim lHistItem As clsParamHistoryItem = New clsParamHistoryItem

        Try

            li = -1
            For lp As Short = 1 To lSyncEventID.Count
                If lSyncEventID(lp) = EventID Then
                    li = lp
                    Exit For
                End If
            Next
            ' Adding to all three Collections together keeps positions aligned. For an already
            ' known event only its history is emptied; its sequential flag keeps the first value
            ' given.
            If li < 0 Then
                lSyncEventID.Add(EventID)
                lSequential.Add(Sequential)
                lHistory.Add(lHistItem)
            Else
                lHistItem = lHistory.Item(li)
                ' Looping on TotalItems > 0 stops before RemoveHistItem would hit an empty list
                ' and show its message.
                Do While lHistItem.TotalItems > 0
                    lHistItem.RemoveHistItem()
                Loop
            End If
            AddParam = True

        Catch excp As Exception
            AddParam = False
        End Try
    End Function

    ''' <summary>
    ''' An EventID that AddParam never registered is ignored.
    ''' </summary>
    Public Sub ChangeParam(ByRef EventID As Short, ByRef OldValue As String)
        For lp As Short = 1 To lSyncEventID.Count
            If lSyncEventID(lp) = EventID Then
                Call CType(lHistory.Item(lp), clsParamHistoryItem).AddHistItem(OldValue)
                Exit For
            End If
        Next
    End Sub

    Public Function RestoreParam(ByVal PseudoIndex As Short, ByRef EventID As Short, ByRef LastParam As Boolean) As String
        Dim lHistParam As clsParamHistoryItem
        RestoreParam = ""
        lHistParam = lHistory.Item(PseudoIndex)
        If Not lSequential.Item(PseudoIndex) Then
            'Remove all but the original values if parameters are set randomly
            Do While lHistParam.TotalItems > 1
                lHistParam.RemoveHistItem()
            Loop
        End If
        If lHistParam.TotalItems > 0 Then
            EventID = lSyncEventID.Item(PseudoIndex)
            RestoreParam = lHistParam.RemoveHistItem()
        Else
            EventID = -1
        End If
        ' LastParam is also True when nothing was restored, that is when EventID is -1 and "" is
        ' returned.
        LastParam = lHistParam.TotalItems = 0
    End Function
End Class
