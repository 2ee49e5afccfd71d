' Switches the diagnostics controls on the shared ofrmDiag form between editable and locked, and
' stores a test-cycle count. EnableDiagnostics shows and enables the copy, EEPROM, preamp, test
' and field controls and makes the EEPROM grid editable. DisableDiagnostics hides or disables them
' and makes that grid read-only. TestCycles is plain storage that starts at 1 and is not linked to
' the form's text box in this class.
Option Strict On

Imports System.Runtime.InteropServices

<ComVisible(True)> <ClassInterface(ClassInterfaceType.AutoDual)>
<Obsolete("use frmDiag")>
Public Class clsDiagnostics

    Private _TestCycles As Integer

    Sub New()
        ' The value is set through the property, so a new instance starts at one test cycle.
        TestCycles = 1
    End Sub

    <Obsolete("use frmDiag.EnableEdit")>
    Public Sub EnableDiagnostics()
        With ofrmDiag
            .btnCopy.Visible = True
            .btnEEWrite.Visible = True
            .btnEERead.Visible = True
            .grdEEPROM.Enabled = True
            .mnuFeatures.Enabled = True
            .mnuBoardModules.Enabled = True
            .chkOsc.Enabled = True
            .chkWrite.Enabled = True
            .chkServo.Enabled = True
            .chkSimulateESDCont.Enabled = True
            .txtField.Enabled = True
            .txtWrCur.Enabled = True
            .txtTestCycles.Enabled = True
            .btnReadPreamp.Enabled = True
            .btnWritePreamp.Enabled = True
            .lblWriteCurrent.Enabled = True
            .lblSetMagField.Enabled = True
            .lblTestCycles.Enabled = True
            .btnRunTest.Visible = True
            .btnRunTest.Enabled = True
            .chkEnableVRBeforeRead.Visible = True
            .cmbEEPROMAction.Enabled = True
            .btnEEPROMaction.Enabled = True
            .lblEEPROMTask.Enabled = True
            ' ReadOnly is separate from Enabled, so both must change for the grid to accept cell
            ' edits.
            .grdEEPROM.ReadOnly = False
        End With

    End Sub

    <Obsolete("use frmDiag.EnableEdit")>
    Public Sub DisableDiagnostics()
        With ofrmDiag
            .btnCopy.Visible = False
            .btnEEWrite.Visible = False
            .btnEERead.Visible = False
            .grdEEPROM.Enabled = False
            .mnuFeatures.Enabled = False
            .mnuBoardModules.Enabled = False
            .chkOsc.Enabled = False
            .chkWrite.Enabled = False
            .chkServo.Enabled = False
            .chkSimulateESDCont.Enabled = False
            .txtField.Enabled = False
            .txtWrCur.Enabled = False
            .txtTestCycles.Enabled = False
            .btnReadPreamp.Enabled = False
            .btnWritePreamp.Enabled = False
            .lblWriteCurrent.Enabled = False
            .lblSetMagField.Enabled = False
            .lblTestCycles.Enabled = False
            .btnRunTest.Visible = False
            .btnRunTest.Enabled = False
            .cmbEEPROMAction.Enabled = False
            .btnEEPROMaction.Enabled = False
            .lblEEPROMTask.Enabled = False
            ' The locked grid ends up both disabled and read-only.
            .grdEEPROM.ReadOnly = True
        End With
    End Sub

    ''' <summary>
    ''' Getter and setter only pass the backing field through, with no range check, so zero or
    ''' negative counts are stored as given.
    ''' </summary>
    Property TestCycles() As Integer
        Get
            Return _TestCycles
        End Get
        Set(ByVal Value As Integer)
            _TestCycles = Value
        End Set
    End Property

End Class
