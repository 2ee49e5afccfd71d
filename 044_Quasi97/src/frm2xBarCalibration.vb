' Declares the control references and state fields of a designer-generated Windows Forms partial
' class, with no methods of its own. Controls declared WithEvents can have their events bound
' through Handles clauses anywhere in the class. Plain fields such as the ToolTip and CheckBox
' references cannot be bound that way.
Imports Gigasoft.ProEssentials.Enums
Imports System.ComponentModel

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Friend Class frm2xBarCalibration

    Private components As System.ComponentModel.IContainer
    Public ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents DataGridViewTextBoxColumn8 As DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn9 As DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn10 As DataGridViewTextBoxColumn
    Friend WithEvents colName As DataGridViewTextBoxColumn
    Friend WithEvents WR As DataGridViewCheckBoxColumn
    Friend WithEvents colRD As DataGridViewCheckBoxColumn
    Friend WithEvents Column6 As DataGridViewTextBoxColumn
    Friend WithEvents Column7 As DataGridViewTextBoxColumn
    Friend WithEvents Column8 As DataGridViewTextBoxColumn
    Friend WithEvents Column1 As DataGridViewTextBoxColumn
    Friend WithEvents ColGain As DataGridViewComboBoxColumn
    Friend WithEvents colTarget As DataGridViewComboBoxColumn
    Friend WithEvents Column3 As DataGridViewTextBoxColumn
    Friend WithEvents Column4 As DataGridViewTextBoxColumn
    Friend WithEvents Column5 As DataGridViewTextBoxColumn
    Friend WithEvents TabPage3 As TabPage
    Friend WithEvents lstWrCal As ListBox
    Friend WithEvents cmdRemove As Button
    Friend WithEvents cmdAdd As Button
    Friend WithEvents cmdWRClear As Button
    Friend WithEvents grdWRCal As DataGridView
    ''' <summary>
    ''' This is a ProEssentials graph control, and importing Gigasoft.ProEssentials.Enums lets that
    ''' library's enum values be written unqualified.
    ''' </summary>
    Friend WithEvents grfWrCal As Gigasoft.ProEssentials.Pesgo
    Friend WithEvents cmdWrCalCalc As Button
    Friend WithEvents DataGridViewTextBoxColumn11 As DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn12 As DataGridViewTextBoxColumn
    Friend WithEvents Column10 As DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn13 As DataGridViewTextBoxColumn
    Friend WithEvents Column2 As DataGridViewTextBoxColumn
    Friend WithEvents Column9 As DataGridViewTextBoxColumn
    Friend WithEvents cmdCalcWrCalOne As Button
    Friend WithEvents TabPage4 As TabPage
    Friend WithEvents cmdISOGNDTest As Button
    Friend WithEvents cmdMeasWr As Button
    Friend WithEvents DataGridViewTextBoxColumn14 As DataGridViewTextBoxColumn
    ''' <summary>
    ''' WithEvents lets a Tick handler attach with Handles, and the timer raises Tick only while it
    ''' is Enabled.
    ''' </summary>
    Friend WithEvents tmrToggleGains As Timer
    Friend WithEvents txtToggleELGDelay As TextBox
    Friend WithEvents Label5 As Label
    Friend WithEvents txtISOGNDTestDelay As TextBox
    Friend WithEvents Label7 As Label
    Friend WithEvents cmdAuxClampingTest As Button
    Friend WithEvents SplitContainer1 As SplitContainer
    Friend WithEvents cmdSetACGain As Button
    Friend WithEvents HelpProvider1 As HelpProvider
    Friend WithEvents txtACGain As TextBox
    Friend WithEvents ucBarFeatureV As ucFeatureVector
    Friend WithEvents ep1 As ErrorProvider

    ''' <summary>
    ''' The prefix ends in a colon and a space, so message text can be appended directly after it.
    ''' </summary>
    Private Const ErrModID As String = "frm2xBarCalibration: "

    ''' <summary>
    ''' Typed as Object, so member calls on it are late-bound and resolved only at run time, failing
    ''' then rather than at compile time if a member does not exist.
    ''' </summary>
    Private AgilentTool As Object

    Private Localupdate As Boolean
    Private Const VCLAMPDACSTEPS As Integer = 255
    ''' <summary>
    ''' These public Single fields hold 0 until something assigns them.
    ''' </summary>
    Public MINCLAMPVOLTAGE As Single
    Public MAXCLAMPVOLTAGE As Single

    Public RefreshLogHeader As Boolean
    ''' <summary>
    ''' Long is a 64-bit integer in Visual Basic .NET.
    ''' </summary>
    Public FeatureVector As Long

#Region "Page Properties"
    Private _TestNotAvailable As Boolean
    ''' <summary>
    ''' Not declared WithEvents, so any event wiring for this reference must use AddHandler.
    ''' </summary>
    Private toggler As CheckBox
#End Region


End Class
