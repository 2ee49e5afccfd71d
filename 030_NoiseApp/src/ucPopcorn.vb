' Declares the fields of a Windows Forms user control that also implements the Quasi97
' iQSTUserControl interface: a tooltip, a menu of show/hide, statistics and close items, and a
' sweep grid bound through two binding sources.
Imports Quasi97
Imports System.Windows.Forms

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Friend Class ucPopcorn
    Inherits System.Windows.Forms.UserControl
    Implements Quasi97.iQSTUserControl

    'Required by the Control Designer
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' Declared Public, but the class itself is Friend, so it is still reachable only from this
    ''' assembly.
    ''' </summary>
    Public ToolTip1 As System.Windows.Forms.ToolTip
    ''' <summary>
    ''' WithEvents lets this class handle the item's events through Handles clauses; the same holds
    ''' for every WithEvents field below.
    ''' </summary>
    Friend WithEvents mnuShowHideParams As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ShowHideInfoToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents StatisticsToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents AVGToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MaxToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MinToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents RangeToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents StdToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CODToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents COVToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CLOSEToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents grdSweep As System.Windows.Forms.DataGridView
    Friend WithEvents SwArrayItemBindingSource As System.Windows.Forms.BindingSource
    Friend WithEvents SwOptionBindingSource As System.Windows.Forms.BindingSource
    ''' <summary>
    ''' This column type comes from the Quasi97 library rather than from Windows Forms.
    ''' </summary>
    Friend WithEvents colSweepParam As Quasi97.clsDGVSuggestColumn
    Friend WithEvents colSweepOpt As System.Windows.Forms.DataGridViewComboBoxColumn
    ''' <summary>
    ''' The order of these field declarations does not set the on-screen column order.
    ''' </summary>
    Friend WithEvents colSwTo As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colSwInc As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colSwFrom As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colSwDiscrete As System.Windows.Forms.DataGridViewTextBoxColumn

    ''' <summary>
    ''' This is the class name followed by a colon and a space, kept as a fixed prefix.
    ''' </summary>
    Private Const errmodid As String = "ucPopcorn: "

    'Chart Colors

    'Unique ID for owner test

    'Index of the first point in the ptrSub
    'True when number of points changes - so we know to clear results

#Region "Call Backs"


#End Region

End Class
