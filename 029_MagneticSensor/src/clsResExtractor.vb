' A test that republishes one result row from another test. It holds a target test's ID and setup
' and a mux-state label. RunTest copies the first of that test's results whose iterator tag equals
' the label. The constructor registers the three values as test parameters, so they are stored
' with the test. SetTestByKey and TestName resolve the target through the application's test list.
Imports Quasi97
Imports System.Windows.Forms

Public Class clsResExtractor
    Inherits clsSimpleTest

    Private _myTable As String = "magsensor_ResExtractor"
    Public Overrides ReadOnly Property MyTable() As String
        Get
            Return _myTable
        End Get
    End Property

    Private _subTID As String = ""
    Private _subTSetup As Short = 1
    Private _ChannelLabel As String = ""
    Public Shared sharedTestID As String = "ResExtractor"

    Public Sub New()
        MyBase.New()
        With colParameters
            ' Each parameter ties a stored name to the property that holds it.
            .Add(New clsTestParam(Me, "TestID", "subTID", subTID.GetType))
            .Add(New clsTestParam(Me, "TestSetup", "subTSetup", subTSetup.GetType))
            ' "MuxState" is the same name clsIterator tags its results with.
            .Add(New clsTestParam(Me, "MuxState", "ChannelLabel", ChannelLabel.GetType))
        End With

    End Sub

    Public Overrides Sub RunTest()
        With qst.QuasiParameters
            Dim ts = .TestObj(subTID, subTSetup)
            Dim sortest = CType(ts.TestPtr, clsQSTTestNET)
        ' Cleared first, so if nothing matches the test reports no results.
        colResults.Clear()
        For i As Integer = 0 To sortest.colResults.Count - 1
            ' Matches the label clsIterator wrote from MuxStateLabel. Exit For keeps only the
            ' first match.
            If sortest.colResults(i).GetParameter(clsIterator.ParameterName).ToString = ChannelLabel Then
                colResults.Add(sortest.colResults(i))
                Exit For
            End If
        Next
        End With
        MyBase.RaiseNewInfoAvailable()
        ' The array has one element, which holds 0.
        MyBase.RaiseNewResultsAvailable(New Integer(0) {})
    End Sub

    Public Overrides ReadOnly Property TestID() As String
        Get
            ' Every instance reports the same shared ID.
            Return sharedTestID
        End Get
    End Property

    Public Property subTID() As String
        Get
            Return _subTID
        End Get
        Set(ByVal value As String)
            _subTID = value
        End Set
    End Property

    Public Property subTSetup() As Short
        Get
            Return _subTSetup
        End Get
        Set(ByVal value As Short)
            _subTSetup = value
        End Set
    End Property

    ''' <summary>
    ''' Selects the test whose key is k: subTID and subTSetup take the values it reports about itself.
    ''' </summary>
    Public Sub SetTestByKey(ByVal k As String)
        With qst.QuasiParameters
            Dim ts = .TestListLegacy.Item(k)
            Dim sortest = CType(ts.TestPtr, clsQSTTestNET)
            subTID = sortest.TestID
            subTSetup = sortest.Setup
        End With
    End Sub

    ReadOnly Property TestName() As String
        Get
            With qst.QuasiParameters
                ' The target is looked up again on every read.
                Dim ts = .TestObj(subTID, subTSetup)
                Dim sortest = CType(ts.TestPtr, clsQSTTestNET)
                Return sortest.TestIDandSetup
            End With
        End Get
    End Property

    Public Property ChannelLabel() As String
        Get
            Return _ChannelLabel
        End Get
        Set(ByVal value As String)
            _ChannelLabel = value
        End Set
    End Property
End Class 'clsResExtractor
