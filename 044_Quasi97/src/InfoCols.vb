''' <summary>
''' Collects the descriptive columns of one tested result: head, grade, cycle count, test time, test
''' name, date and time, part, operator, tester, spec and lot IDs, comments, fail code, data and
''' part references, and channel. UpdateSysInfo copies the identifiers and comments from a clsSystem
''' object and takes the channel from ChanMan. InfoArrayFormat then returns the global
''' InfoColHeaders list and these values as two parallel arrays. The values are placed by position,
''' so the order of InfoColHeaders has to match the order in which InfoArrayFormat writes them.
''' </summary>
Public Class InfoCols

    Public HeadNumber As Int16 = 0

    Public Property Head As String = ""
    Public Property Grade As String = ""
    Public Property Cycles As Int32
    Public Property TestTime As Single
    Public Property TestName As String = ""
    Public Property Datecol As String = ""
    Public Property TimeCol As String = ""
    Public Property PartID As String = ""
    Public Property OperatorID As String = ""
    Public Property TesterID As String = ""
    Public Property SpecID As String = ""
    Public Property LotID As String = ""
    Public Property Comments As String = ""
    Public Property FailCode As UInt64 = 0
    Public Property DataReference As String = ""
    Public Property PartRef As String = ""
    Public Property Channel As String = ""

    Public Sub UpdateSysInfo(ByRef sysobj As clsSystem)

        PartID = sysobj.PartID
        OperatorID = sysobj.OperatorID
        TesterID = sysobj.TesterID
        LotID = sysobj.LotID
        SpecID = sysobj.SpecID
        Comments = sysobj.Comments

        ' Channel does not come from sysobj; it reflects whatever custom channel ChanMan holds at
        ' the moment of the call.
        Channel = ChanMan.CurrentCustomChannel

    End Sub

    ''' <summary>
    ''' return the string array and object array corresponsing to infocolheaders
    ''' on an instance of infocols
    ''' </summary>
    ''' <param name="Hdr">string array of infocol headers</param>
    ''' <param name="Vals">object array of infocol values</param>
    ''' <remarks></remarks>
    Public Sub InfoArrayFormat(ByRef Hdr() As String, ByRef Vals() As Object)

        ' Both arrays get the same upper bound, so Hdr(i) is the header for Vals(i).
        ReDim Hdr(UBound(InfoColHeaders))
        ReDim Vals(UBound(InfoColHeaders))

        'create the headers array
        Dim i As Int16 = 0
        For i = 0 To UBound(InfoColHeaders)
            Hdr(i) = InfoColHeaders(i)
        Next

        'create the values array
        i = 0
        ' The seventeen values are written in a fixed order, so i ends at 17; InfoColHeaders needs
        ' at least 17 entries, and any slots beyond 16 stay Nothing.
        Vals(i) = Head : i += 1
        Vals(i) = Grade : i += 1
        Vals(i) = Cycles : i += 1
        Vals(i) = TestTime : i += 1
        Vals(i) = TestName : i += 1
        Vals(i) = Datecol : i += 1
        Vals(i) = TimeCol : i += 1
        Vals(i) = PartID : i += 1
        Vals(i) = OperatorID : i += 1
        Vals(i) = TesterID : i += 1
        Vals(i) = SpecID : i += 1
        Vals(i) = LotID : i += 1
        Vals(i) = Comments : i += 1
        Vals(i) = FailCode : i += 1
        Vals(i) = DataReference : i += 1
        Vals(i) = PartRef : i += 1
        Vals(i) = Channel : i += 1

    End Sub

End Class
