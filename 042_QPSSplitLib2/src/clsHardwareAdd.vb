Option Explicit On

''' <summary>
''' Names the screens and the normalisation use for the board's features, and the calibration
''' read at RestoreParameters.
''' </summary>
Partial Public Class clsHardware
    ''' <summary>
    ''' ClosedLoop is a bit of Features, Cooling a bit of MagnetFeatures.
    ''' </summary>
    Enum Capability As Integer
        ClosedLoop = iSplitIntrf.FeatureBits.ClosedLoop
        Cooling = MagFeatBits.Cooling
    End Enum

    ''' <summary>
    ''' The field calibration of this board is the field gains in the main EEPROM (frmCalibration
    ''' writes them there), read with the EEPROM; an empty name names no other file.
    ''' </summary>
    Private Sub ReadCalibrationFile(ByVal fname As String)
    End Sub
End Class

''' <summary>
''' Bits of the QST mainboard's feature vector (QST2001Plus.CheckFeatureBit) that concern the
''' magnet: with NoMagnetResCheck set the magnet resistance is not checked.
''' </summary>
Friend Class clsDynaCool
    Enum FeatureCodes As Long
        NoMagnetResCheck = 128
    End Enum
End Class
