Option Strict Off
Option Explicit On

''' <summary>
''' Die test outcomes as stored in clsBlock.TestOutcome: 0 is a die never tested (Unknown), and a die
''' at or below LOSSEST is still to be tested. Grades start above it (ModMain.PurposeEnum).
''' </summary>
Public Enum GDieOutcome As Short
    Unknown = 0
    LOSSEST = 0
End Enum

''' <summary>
''' Production order as clsWaferDesc.ProductionOrder holds it (clsWaferDesc.ProdOrder).
''' </summary>
Public Enum ProductionOrders As Short
    ColumnBeforeRow = clsWaferDesc.ProdOrder.ColThenRow
End Enum

''' <summary>
''' Orientation of the heads on the wafer as clsWaferDesc.ProductionOrder holds it: from the left
''' bottom the heads run along the rows (clsWaferDesc.ProdOrder.RowThenCol).
''' </summary>
Public Enum iOrientation As Short
    LeftBottom = clsWaferDesc.ProdOrder.RowThenCol
End Enum

''' <summary>
''' clsTELProber.GoToAbsolutePosition's CompForAngle: no angle compensation, both directions from
''' the reference offsets, or perpendicular to the move from the measured slopes.
''' </summary>
Public Enum CompensationChoice As Short
    None = 0
    Bothdirec = 1
    Perpendic = 2
End Enum

''' <summary>
''' Quasi97 tester configurations (SystemParameters.TesterConfig) the driver tells apart.
''' </summary>
Public Enum TesterConfigs As Short
    TELBarx2G3 = 8
End Enum

''' <summary>
''' Devices QuasiParameters.ConnectDevice connects: the bar front end or the alignment video.
''' </summary>
Public Enum HDWDeviceTypes As Short
    htdevtypBarx = 1
    htdevtypVideo = 2
End Enum

Public Class clsQST
    ''' <summary>
    ''' QuasiParameters.SecurityLevel while production runs: the standard run or a Protrak-driven one.
    ''' </summary>
    Public Enum SecurityLevels As Byte
        MMStandard = 0
        Protrak = 1
    End Enum
End Class

Public Class clsTest
    ''' <summary>
    ''' Keys in clsTester.AutoLogChange that start a new log file (the same bits as clsTester.AutoLogE).
    ''' </summary>
    Public Enum AutoLogResetChoice As Integer
        WaferID = &H1
        BlockType = &H2
        Block = &H4
        Row = &H8
        Column = &H10
        site = &H20
    End Enum
End Class

Partial Public Class clsTELProber
    ''' <summary>
    ''' MoveMethod: how to move between blocks and broken bar sliders.
    ''' </summary>
    Public Enum eMoveMethod As Short
        eMoveToLimitError = 0
        eONeAtATime = 1
    End Enum
End Class
