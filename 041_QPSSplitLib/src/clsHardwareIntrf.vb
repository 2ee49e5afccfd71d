Option Explicit On

''' <summary>
''' The members of iSplitIntrf that the first splitter board has no hardware for (status
''' register, LEDs, closed loop), and the names its screens use.
''' </summary>
Partial Public Class clsHardware
    ''' <summary>
    ''' USB product ID of the splitter boards (the one QPSSplitLib2 opens its board with).
    ''' </summary>
    Private Const QPSProdID As UInt32 = &H100DUI

    ''' <summary>
    ''' Output source of a channel (SetFieldOutputType): open loop on the splitter's own voltage.
    ''' </summary>
    Enum FieldControlMode As Short
        fccmOpenLoopCL = OutputTypes.outputvolt
    End Enum
    Enum FieldDirections As Short
        FDPositive = eFieldDirection.POS
        FDNegative = eFieldDirection.neg
    End Enum

    ''' <summary>
    ''' The QPS channel that drives an axis (the pole assignment).
    ''' </summary>
    ReadOnly Property QPS(ByVal axis As Short) As Short
        Get
            Return PoleAssignment(axis)
        End Get
    End Property

    ''' <summary>
    ''' The field calibration of this board is the field gain in the main EEPROM (frmCalibration
    ''' writes it there), read with the EEPROM; an empty name names no other file.
    ''' </summary>
    Private Sub ReadCalibrationFile(ByVal fname As String)
    End Sub

    ''' <summary>
    ''' No status register on this board: no status bits, no messages.
    ''' </summary>
    ReadOnly Property Status() As UInt32 Implements iSplitIntrf.Status
        Get
            Return 0
        End Get
    End Property
    Property StatusMask() As UInteger Implements iSplitIntrf.StatusMask
    Function GetStatusMessages(ByVal status As UInt32) As String() Implements iSplitIntrf.GetStatusMessages
        Return New String() {}
    End Function
    ''' <summary>
    ''' No LEDs on this board.
    ''' </summary>
    Property LEDState() As iSplitIntrf.LEDItem Implements iSplitIntrf.LEDState
        Get
            Return 0
        End Get
        Set(ByVal value As iSplitIntrf.LEDItem)
        End Set
    End Property
    ''' <summary>
    ''' Open loop only (Features has no ClosedLoop).
    ''' </summary>
    Function GetClosedLoop() As Boolean Implements iSplitIntrf.GetClosedLoop
        Return False
    End Function
    Sub SetClosedLoop(ByVal OnOff As Boolean, Optional ByVal silent As Boolean = True) Implements iSplitIntrf.SetClosedLoop
    End Sub
    ''' <summary>
    ''' Open loop only, so the limit is the largest field the magnet reaches at any angle.
    ''' </summary>
    ReadOnly Property MagnetMaxField(Optional ByVal forClosedLoop As Boolean? = Nothing) As Single Implements iSplitIntrf.MagnetMaxField
        Get
            Return MaxField360
        End Get
    End Property
    ReadOnly Property MagnetMinField(Optional ByVal forClosedLoop As Boolean? = Nothing) As Single Implements iSplitIntrf.MagnetMinField
        Get
            Return -MagnetMaxField(forClosedLoop)
        End Get
    End Property
End Class
