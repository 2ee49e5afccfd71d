Option Explicit On

Imports System.ComponentModel
Imports QPS.clsRawArray
Imports EvteRen.QPSInterface
Imports SharedTypes.DBTypes
Imports QPS.clsEQUIPMENT.clsEQUIPMENTTools
Imports QPS.clsFile
Imports SharedTypes.NonPublicTypes
Imports SharedTypes.PublicTypes

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Friend Class frm2xBar
    Inherits System.Windows.Forms.Form
    Implements frmMain.subForm

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents cmdISOGNDTest As System.Windows.Forms.Button

    Private curHDW As clsQSTG5
    ''' <summary>
    ''' Because the timer field is WithEvents, assigning a new Timer to it moves any Handles-bound
    ''' Tick handler to the new instance. The old instance then stops calling this form.
    ''' </summary>
    Private WithEvents tmrToggleGains As System.Windows.Forms.Timer

    ' Const used on error catch
    Private Const ErrModID As String = "frm2xBarCalibration: "

    'Check if new BAR implemented. Reset if true

    ''' <summary>
    ''' Declared as Object, so member calls on it are resolved at run time instead of checked at
    ''' build time. A misspelled member or a different object type fails only when that call runs.
    ''' </summary>
    Private AgilentTool As Object ' instance of Agilent34401AClass

    Private Localupdate As Boolean
    ' D/A One step = 305uVolts
    ' A/D Step = 76.3 microVolts
    ' For the Maximum clamping voltage of 500mV
    ' the number Of steps available are 65536.
    ' This Is If Ref = 2.5V
    Private Const VCLAMPDACSTEPS As Integer = 255
    Public MINCLAMPVOLTAGE As Single
    Public MAXCLAMPVOLTAGE As Single

    Public DeviceObj As cls2xBarG3
    ''' <summary>
    ''' Raising this event when the host has not subscribed does nothing, so progress reports are
    ''' optional for the host. The host sees them only through the frmMain.subForm interface.
    ''' </summary>
    Public Event UpdateProgress As frmMain.subForm.UpdateProgressEventHandler Implements frmMain.subForm.UpdateProgress
    ''' <summary>
    ''' As with UpdateProgress, raising this event with no subscriber does nothing.
    ''' </summary>
    Public Event UpdateStatus As frmMain.subForm.UpdateStatusEventHandler Implements frmMain.subForm.UpdateStatus
    Private teout As System.EventHandler
    Private _RootObj As cls2010

End Class
