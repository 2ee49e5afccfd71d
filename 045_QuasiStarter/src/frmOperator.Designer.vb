Imports Quasi97.clsSubModMain
Imports Quasi97

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmOperator
    Inherits System.Windows.Forms.UserControl

    'UserControl overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.cxMenuKeepPartID = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.PartIDToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ep1 = New System.Windows.Forms.ErrorProvider(Me.components)
        Me.splOverall = New System.Windows.Forms.SplitContainer()
        Me.tblOptControls = New System.Windows.Forms.TableLayoutPanel()
        Me.tbPartID = New System.Windows.Forms.TabControl()
        Me.tabLot = New System.Windows.Forms.TabPage()
        Me.tbOpIntrf = New System.Windows.Forms.TableLayoutPanel()
        Me.txtID = New System.Windows.Forms.TextBox()
        Me.cmdSubmit = New System.Windows.Forms.Button()
        Me.txtDataFile = New System.Windows.Forms.TextBox()
        Me.cmbSpec = New System.Windows.Forms.ComboBox()
        Me.cmdSpecBrowse = New System.Windows.Forms.Button()
        Me.cmdSelectDataFile = New System.Windows.Forms.Button()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.lblCapID = New System.Windows.Forms.Label()
        Me.tabPartID = New System.Windows.Forms.TabPage()
        Me.tblTestButtons = New System.Windows.Forms.TableLayoutPanel()
        Me.cmdHandler = New System.Windows.Forms.Button()
        Me.btnEndLot = New System.Windows.Forms.Button()
        Me.btnReadBias = New System.Windows.Forms.CheckBox()
        Me.btnAbortTest = New System.Windows.Forms.Button()
        Me.fPartID = New ucMultiPartID()
        Me.cxMenuKeepPartID.SuspendLayout()
        CType(Me.ep1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.splOverall, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.splOverall.Panel2.SuspendLayout()
        Me.splOverall.SuspendLayout()
        Me.tblOptControls.SuspendLayout()
        Me.tbPartID.SuspendLayout()
        Me.tabLot.SuspendLayout()
        Me.tbOpIntrf.SuspendLayout()
        Me.tabPartID.SuspendLayout()
        Me.tblTestButtons.SuspendLayout()
        Me.SuspendLayout()
        '
        'cxMenuKeepPartID
        '
        Me.cxMenuKeepPartID.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.PartIDToolStripMenuItem})
        Me.cxMenuKeepPartID.Name = "cxMenuKeepPartID"
        Me.cxMenuKeepPartID.Size = New System.Drawing.Size(107, 26)
        '
        'PartIDToolStripMenuItem
        '
        Me.PartIDToolStripMenuItem.Checked = True
        Me.PartIDToolStripMenuItem.CheckOnClick = True
        Me.PartIDToolStripMenuItem.CheckState = System.Windows.Forms.CheckState.Checked
        Me.PartIDToolStripMenuItem.Name = "PartIDToolStripMenuItem"
        Me.PartIDToolStripMenuItem.Size = New System.Drawing.Size(106, 22)
        Me.PartIDToolStripMenuItem.Text = "PartID"
        '
        'ep1
        '
        Me.ep1.ContainerControl = Me
        '
        'splOverall
        '
        Me.splOverall.BackColor = System.Drawing.SystemColors.ControlLightLight
        Me.splOverall.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.splOverall.Dock = System.Windows.Forms.DockStyle.Fill
        Me.splOverall.FixedPanel = System.Windows.Forms.FixedPanel.Panel2
        Me.splOverall.Location = New System.Drawing.Point(0, 0)
        Me.splOverall.Name = "splOverall"
        Me.splOverall.Orientation = System.Windows.Forms.Orientation.Horizontal
        '
        'splOverall.Panel1
        '
        Me.splOverall.Panel1.BackColor = System.Drawing.SystemColors.Control
        '
        'splOverall.Panel2
        '
        Me.splOverall.Panel2.BackColor = System.Drawing.SystemColors.Control
        Me.splOverall.Panel2.Controls.Add(Me.tblOptControls)
        Me.splOverall.Size = New System.Drawing.Size(671, 539)
        Me.splOverall.SplitterDistance = 373
        Me.splOverall.TabIndex = 0
        '
        'tblOptControls
        '
        Me.tblOptControls.ColumnCount = 1
        Me.tblOptControls.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.tblOptControls.ContextMenuStrip = Me.cxMenuKeepPartID
        Me.tblOptControls.Controls.Add(Me.tbPartID, 0, 0)
        Me.tblOptControls.Controls.Add(Me.tblTestButtons, 0, 1)
        Me.tblOptControls.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tblOptControls.Location = New System.Drawing.Point(0, 0)
        Me.tblOptControls.Name = "tblOptControls"
        Me.tblOptControls.RowCount = 2
        Me.tblOptControls.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.tblOptControls.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.tblOptControls.Size = New System.Drawing.Size(669, 160)
        Me.tblOptControls.TabIndex = 1
        '
        'tbPartID
        '
        Me.tbPartID.Alignment = System.Windows.Forms.TabAlignment.Left
        Me.tbPartID.Controls.Add(Me.tabLot)
        Me.tbPartID.Controls.Add(Me.tabPartID)
        Me.tbPartID.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tbPartID.Location = New System.Drawing.Point(3, 3)
        Me.tbPartID.Multiline = True
        Me.tbPartID.Name = "tbPartID"
        Me.tbPartID.SelectedIndex = 0
        Me.tbPartID.Size = New System.Drawing.Size(663, 105)
        Me.tbPartID.TabIndex = 0
        '
        'tabLot
        '
        Me.tabLot.Controls.Add(Me.tbOpIntrf)
        Me.tabLot.Location = New System.Drawing.Point(23, 4)
        Me.tabLot.Name = "tabLot"
        Me.tabLot.Padding = New System.Windows.Forms.Padding(3)
        Me.tabLot.Size = New System.Drawing.Size(636, 97)
        Me.tabLot.TabIndex = 1
        Me.tabLot.Text = "Lot"
        Me.tabLot.UseVisualStyleBackColor = True
        '
        'tbOpIntrf
        '
        Me.tbOpIntrf.ColumnCount = 3
        Me.tbOpIntrf.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.tbOpIntrf.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.tbOpIntrf.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.tbOpIntrf.Controls.Add(Me.txtID, 1, 0)
        Me.tbOpIntrf.Controls.Add(Me.cmdSubmit, 2, 0)
        Me.tbOpIntrf.Controls.Add(Me.txtDataFile, 1, 2)
        Me.tbOpIntrf.Controls.Add(Me.cmbSpec, 1, 1)
        Me.tbOpIntrf.Controls.Add(Me.cmdSpecBrowse, 2, 1)
        Me.tbOpIntrf.Controls.Add(Me.cmdSelectDataFile, 2, 2)
        Me.tbOpIntrf.Controls.Add(Me.Label4, 0, 2)
        Me.tbOpIntrf.Controls.Add(Me.Label3, 0, 1)
        Me.tbOpIntrf.Controls.Add(Me.lblCapID, 0, 0)
        Me.tbOpIntrf.Dock = System.Windows.Forms.DockStyle.Top
        Me.tbOpIntrf.Location = New System.Drawing.Point(3, 3)
        Me.tbOpIntrf.Name = "tbOpIntrf"
        Me.tbOpIntrf.RowCount = 3
        Me.tbOpIntrf.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.tbOpIntrf.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.tbOpIntrf.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.tbOpIntrf.Size = New System.Drawing.Size(630, 82)
        Me.tbOpIntrf.TabIndex = 47
        '
        'txtID
        '
        Me.txtID.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtID.Location = New System.Drawing.Point(53, 3)
        Me.txtID.Name = "txtID"
        Me.txtID.Size = New System.Drawing.Size(478, 20)
        Me.txtID.TabIndex = 41
        '
        'cmdSubmit
        '
        Me.cmdSubmit.Dock = System.Windows.Forms.DockStyle.Fill
        Me.cmdSubmit.Location = New System.Drawing.Point(534, 0)
        Me.cmdSubmit.Margin = New System.Windows.Forms.Padding(0)
        Me.cmdSubmit.Name = "cmdSubmit"
        Me.cmdSubmit.Size = New System.Drawing.Size(96, 26)
        Me.cmdSubmit.TabIndex = 42
        Me.cmdSubmit.Text = "Submit LotID"
        Me.cmdSubmit.UseVisualStyleBackColor = True
        '
        'txtDataFile
        '
        Me.txtDataFile.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtDataFile.Location = New System.Drawing.Point(53, 56)
        Me.txtDataFile.Name = "txtDataFile"
        Me.txtDataFile.Size = New System.Drawing.Size(478, 20)
        Me.txtDataFile.TabIndex = 45
        '
        'cmbSpec
        '
        Me.cmbSpec.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmbSpec.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbSpec.FormattingEnabled = True
        Me.cmbSpec.Location = New System.Drawing.Point(53, 29)
        Me.cmbSpec.Name = "cmbSpec"
        Me.cmbSpec.Size = New System.Drawing.Size(478, 21)
        Me.cmbSpec.TabIndex = 43
        '
        'cmdSpecBrowse
        '
        Me.cmdSpecBrowse.Dock = System.Windows.Forms.DockStyle.Fill
        Me.cmdSpecBrowse.Image = My.Resources.Resources.NewSetup
        Me.cmdSpecBrowse.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.cmdSpecBrowse.Location = New System.Drawing.Point(534, 26)
        Me.cmdSpecBrowse.Margin = New System.Windows.Forms.Padding(0)
        Me.cmdSpecBrowse.Name = "cmdSpecBrowse"
        Me.cmdSpecBrowse.Size = New System.Drawing.Size(96, 27)
        Me.cmdSpecBrowse.TabIndex = 44
        Me.cmdSpecBrowse.Text = "other ..."
        Me.cmdSpecBrowse.UseVisualStyleBackColor = True
        '
        'cmdSelectDataFile
        '
        Me.cmdSelectDataFile.Dock = System.Windows.Forms.DockStyle.Fill
        Me.cmdSelectDataFile.Location = New System.Drawing.Point(534, 53)
        Me.cmdSelectDataFile.Margin = New System.Windows.Forms.Padding(0)
        Me.cmdSelectDataFile.Name = "cmdSelectDataFile"
        Me.cmdSelectDataFile.Size = New System.Drawing.Size(96, 29)
        Me.cmdSelectDataFile.TabIndex = 46
        Me.cmdSelectDataFile.Text = "Browse"
        Me.cmdSelectDataFile.UseVisualStyleBackColor = True
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Label4.Location = New System.Drawing.Point(3, 53)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(44, 29)
        Me.Label4.TabIndex = 38
        Me.Label4.Text = "Log File"
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Label3.Location = New System.Drawing.Point(3, 26)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(44, 27)
        Me.Label3.TabIndex = 39
        Me.Label3.Text = "Recipe"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblCapID
        '
        Me.lblCapID.AutoSize = True
        Me.lblCapID.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblCapID.Location = New System.Drawing.Point(3, 0)
        Me.lblCapID.Name = "lblCapID"
        Me.lblCapID.Size = New System.Drawing.Size(44, 26)
        Me.lblCapID.TabIndex = 40
        Me.lblCapID.Text = "Lot ID"
        Me.lblCapID.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'tabPartID
        '
        Me.tabPartID.Controls.Add(Me.fPartID)
        Me.tabPartID.Location = New System.Drawing.Point(23, 4)
        Me.tabPartID.Name = "tabPartID"
        Me.tabPartID.Padding = New System.Windows.Forms.Padding(3)
        Me.tabPartID.Size = New System.Drawing.Size(636, 97)
        Me.tabPartID.TabIndex = 0
        Me.tabPartID.Text = "Part ID"
        Me.tabPartID.UseVisualStyleBackColor = True
        '
        'tblTestButtons
        '
        Me.tblTestButtons.ColumnCount = 4
        Me.tblTestButtons.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 25.0!))
        Me.tblTestButtons.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 25.0!))
        Me.tblTestButtons.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 25.0!))
        Me.tblTestButtons.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 25.0!))
        Me.tblTestButtons.Controls.Add(Me.cmdHandler, 3, 0)
        Me.tblTestButtons.Controls.Add(Me.btnEndLot, 0, 0)
        Me.tblTestButtons.Controls.Add(Me.btnReadBias, 2, 0)
        Me.tblTestButtons.Controls.Add(Me.btnAbortTest, 1, 0)
        Me.tblTestButtons.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tblTestButtons.GrowStyle = System.Windows.Forms.TableLayoutPanelGrowStyle.FixedSize
        Me.tblTestButtons.Location = New System.Drawing.Point(3, 114)
        Me.tblTestButtons.MaximumSize = New System.Drawing.Size(0, 50)
        Me.tblTestButtons.Name = "tblTestButtons"
        Me.tblTestButtons.RowCount = 1
        Me.tblTestButtons.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.tblTestButtons.Size = New System.Drawing.Size(663, 43)
        Me.tblTestButtons.TabIndex = 28
        '
        'cmdHandler
        '
        Me.cmdHandler.Dock = System.Windows.Forms.DockStyle.Fill
        Me.cmdHandler.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdHandler.ForeColor = System.Drawing.Color.Blue
        Me.cmdHandler.Location = New System.Drawing.Point(498, 0)
        Me.cmdHandler.Margin = New System.Windows.Forms.Padding(3, 0, 3, 0)
        Me.cmdHandler.Name = "cmdHandler"
        Me.cmdHandler.Size = New System.Drawing.Size(162, 43)
        Me.cmdHandler.TabIndex = 16
        Me.cmdHandler.Text = "Handler"
        '
        'btnEndLot
        '
        Me.btnEndLot.Dock = System.Windows.Forms.DockStyle.Fill
        Me.btnEndLot.Enabled = False
        Me.btnEndLot.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnEndLot.ForeColor = System.Drawing.Color.Brown
        Me.btnEndLot.Location = New System.Drawing.Point(3, 0)
        Me.btnEndLot.Margin = New System.Windows.Forms.Padding(3, 0, 3, 0)
        Me.btnEndLot.Name = "btnEndLot"
        Me.btnEndLot.Size = New System.Drawing.Size(159, 43)
        Me.btnEndLot.TabIndex = 15
        Me.btnEndLot.Text = "Lot Finished"
        '
        'btnReadBias
        '
        Me.btnReadBias.Appearance = System.Windows.Forms.Appearance.Button
        Me.btnReadBias.Dock = System.Windows.Forms.DockStyle.Fill
        Me.btnReadBias.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnReadBias.ForeColor = System.Drawing.Color.Green
        Me.btnReadBias.Location = New System.Drawing.Point(333, 0)
        Me.btnReadBias.Margin = New System.Windows.Forms.Padding(3, 0, 3, 0)
        Me.btnReadBias.Name = "btnReadBias"
        Me.btnReadBias.Size = New System.Drawing.Size(159, 43)
        Me.btnReadBias.TabIndex = 47
        Me.btnReadBias.Tag = "-"
        Me.btnReadBias.Text = "START"
        Me.btnReadBias.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.btnReadBias.UseVisualStyleBackColor = True
        '
        'btnAbortTest
        '
        Me.btnAbortTest.Dock = System.Windows.Forms.DockStyle.Fill
        Me.btnAbortTest.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnAbortTest.ForeColor = System.Drawing.Color.Red
        Me.btnAbortTest.Location = New System.Drawing.Point(168, 0)
        Me.btnAbortTest.Margin = New System.Windows.Forms.Padding(3, 0, 3, 0)
        Me.btnAbortTest.Name = "btnAbortTest"
        Me.btnAbortTest.Size = New System.Drawing.Size(159, 43)
        Me.btnAbortTest.TabIndex = 13
        Me.btnAbortTest.Text = "ABORT"
        '
        'fPartID
        '
        Me.fPartID.Dock = System.Windows.Forms.DockStyle.Fill
        Me.fPartID.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fPartID.Location = New System.Drawing.Point(3, 3)
        Me.fPartID.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.fPartID.Name = "fPartID"
        Me.fPartID.Size = New System.Drawing.Size(630, 91)
        Me.fPartID.TabIndex = 0
        Me.fPartID.Tag = "Part ID Input"
        '
        'frmOperator
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.splOverall)
        Me.Name = "frmOperator"
        Me.Size = New System.Drawing.Size(671, 539)
        Me.cxMenuKeepPartID.ResumeLayout(False)
        CType(Me.ep1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.splOverall.Panel2.ResumeLayout(False)
        CType(Me.splOverall, System.ComponentModel.ISupportInitialize).EndInit()
        Me.splOverall.ResumeLayout(False)
        Me.tblOptControls.ResumeLayout(False)
        Me.tbPartID.ResumeLayout(False)
        Me.tabLot.ResumeLayout(False)
        Me.tbOpIntrf.ResumeLayout(False)
        Me.tbOpIntrf.PerformLayout()
        Me.tabPartID.ResumeLayout(False)
        Me.tblTestButtons.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents splOverall As System.Windows.Forms.SplitContainer
    Friend WithEvents tblOptControls As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents cmbSpec As System.Windows.Forms.ComboBox
    Friend WithEvents cmdSpecBrowse As System.Windows.Forms.Button
    Friend WithEvents cmdSelectDataFile As System.Windows.Forms.Button
    Friend WithEvents cmdSubmit As System.Windows.Forms.Button
    Friend WithEvents txtDataFile As System.Windows.Forms.TextBox
    Friend WithEvents txtID As System.Windows.Forms.TextBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents lblCapID As System.Windows.Forms.Label
    Friend WithEvents tblTestButtons As System.Windows.Forms.TableLayoutPanel
    Public WithEvents btnEndLot As System.Windows.Forms.Button
    Public WithEvents btnReadBias As System.Windows.Forms.CheckBox
    Public WithEvents btnAbortTest As System.Windows.Forms.Button
    Public WithEvents cmdHandler As System.Windows.Forms.Button
    Friend WithEvents tbOpIntrf As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents cxMenuKeepPartID As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents PartIDToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ep1 As System.Windows.Forms.ErrorProvider
    Friend WithEvents tbPartID As System.Windows.Forms.TabControl
    Friend WithEvents tabPartID As System.Windows.Forms.TabPage
    Friend WithEvents tabLot As System.Windows.Forms.TabPage
    Friend WithEvents fPartID As ucMultiPartID
End Class
