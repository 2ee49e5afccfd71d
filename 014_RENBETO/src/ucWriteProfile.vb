' Provides the RENBETO write-profile control, a test page that lets the operator try a write
' current and write frequency live on the hardware while watching the waveform on an oscilloscope.
' RunTimeInit must attach the owning test before Load runs, because Load, the text-box handlers
' and Disposed all read or write that test's stored parameters. While a tryout is running, the
' Tryoutinprogress flag routes edits from the text boxes, the grid and the apply button straight
' to the hardware. When the tryout ends, the mode, write current and frequency are put back.
Imports Quasi97


Public Class ucWriteProfile
    Implements iQSTUserControl
    Public OwnerTest As clsWriteProfile
    Private Tryoutinprogress As Boolean

    <System.Diagnostics.DebuggerNonUserCode()> _
    Public Sub New()
        InitializeComponent()
        ' Only the columns defined in the designer are shown when the grid is bound to
        ' WriteCurrentControl.
        grdWC.AutoGenerateColumns = False
    End Sub

    Private Sub cmdCheck_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdCheck.Click
        Dim n As Single, z As Single
        Dim myDefaultWriteFrequency As Single
        Try
            cmdCheck.Enabled = False
            Dim t01 As Date = Now

            ' The system default frequency is saved here so that the Finally block can restore it
            ' after the tryout overrides it.
            myDefaultWriteFrequency = Wqst.SystemParameters.DefaultWriteFrequency

            ' Clears any earlier abort request; otherwise the loop below would exit at once.
            Wqst.QuasiParameters.AbortTest = False
            Wqst.QSTHardware.OscSwitch = True
            Wqst.QSTHardware.PrWrRdMode = 0

            Wqst.SystemParameters.DefaultWriteFrequency = System.Single.Parse(txtWriteFrequency.Text)
            Wqst.CurPreampParameters.WriteCurrent = Single.Parse(txtWriteCurrent.Text)

            Wqst.QstStatus.Message = "Testing Write Settings"
            ShowProgress = "Check the write current waveform using oscilloscope"
            ShowProgress = "Click Abort Test to stop at any time"

            z = -1000

            Tryoutinprogress = True

            ' Busy-waits until other code sets AbortTest. DoEvents keeps the UI responsive, so the
            ' Leave, grid and apply handlers can change settings during the tryout.
            Do Until Wqst.QuasiParameters.AbortTest

                System.Windows.Forms.Application.DoEvents()

                ' DateDiff counts whole elapsed seconds since t01, so the label steps once per
                ' second.
                n = DateDiff(DateInterval.Second, t01, Now)
                lblElapseDTime.Text = CStr(n)

                System.Windows.Forms.Application.DoEvents()
            Loop
        Catch e As System.Exception
            ExceptionHandler(e, "cmdCheck", "")
        Finally
            ' Runs on both abort and exception, returning the hardware to mode 1 with the default
            ' write current and the saved frequency.
            Wqst.QSTHardware.PrWrRdMode = 1
            Wqst.QSTHardware.PrWriteCurrent = Wqst.SystemParameters.DefaultWriteCurrent
            Wqst.SystemParameters.DefaultWriteFrequency = myDefaultWriteFrequency
            lblElapseDTime.Text = ""
            Tryoutinprogress = False
            cmdCheck.Enabled = True
        End Try
    End Sub

    Private Sub myActivate()
        Try
            Me.Text = "RENBETO " & OwnerTest.TestID
        Catch e As Exception
            ExceptionHandler(e, "", "")
        End Try
    End Sub
    Private Sub ucWriteProfile_Disposed(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Disposed
        Try
            OwnerTest.StoreParameters()
        Catch ex As Exception
            ExceptionHandler(ex, "Disposed", "")
            ' The owner reference is dropped only when storing the parameters fails.
            OwnerTest = Nothing
        End Try
    End Sub
    Private Sub frmWriteProfile_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load

        Try
            OwnerTest.RestoreParameters()

            colRng.Items.Add(CType(0, Byte))
            colRng.Items.Add(CType(1, Byte))
            Dim mydt As DataTable = New DataTable
            mydt.Columns.Add("Disp", GetType(String))
            mydt.Columns.Add("V", GetType(Byte))
            Dim n As Integer
            For n = 0 To 15
                ' Each row pairs a hex label with its byte value, for example n = 10 gives "A" and
                ' 10, so 0 to 15 show as 0 to F.
                mydt.Rows.Add(n.ToString("X"), n)
            Next

            colWidth.DataSource = mydt
            colWidth.DisplayMember = "Disp"
            colWidth.ValueMember = "V"

            ' Width and amplitude share the same lookup table.
            colAmp.DataSource = mydt
            colAmp.DisplayMember = "Disp"
            colAmp.ValueMember = "V"

            WCCBindingSource.DataSource = WriteCurrentControl

            txtWriteCurrent.Text = CStr(OwnerTest.TestWriteCurrent)
            txtWriteFrequency.Text = CStr(OwnerTest.TestWriteFrequency)
            lstFeedBack.Items.Clear()
            lstFeedBack.Items.Add("-")
            ' Lets the host re-run the title update whenever the page is activated.
            Activate = AddressOf myActivate
            myActivate()
        Catch e As System.Exception
            ExceptionHandler(e, "Load", "")
        End Try
    End Sub


    Private Sub grdWC_CellEndEdit(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles grdWC.CellEndEdit
        CMDaPPLY_Click()
    End Sub

    Private Sub grdWC_DataError(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewDataErrorEventArgs) Handles grdWC.DataError
        ' Rejects a cell value the grid cannot convert, rather than letting the grid report the
        ' error.
        e.Cancel = True
    End Sub

    Private Sub CMDaPPLY_Click() Handles CMDaPPLY.Click
        ' Outside a tryout, edits are only stored and nothing is sent to the hardware. The
        ' frequency is read from the text box, but the current comes from the stored test value.
        If Tryoutinprogress Then
            Wqst.SystemParameters.DefaultWriteFrequency = Single.Parse(txtWriteFrequency.Text)
            Wqst.QSTHardware.PrWriteCurrent = OwnerTest.TestWriteCurrent
        End If

    End Sub

    Private Sub lstFeedBack_DoubleClick(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles lstFeedBack.DoubleClick
        lstFeedBack.Items.Clear()
        lstFeedBack.Items.Add("-")
    End Sub
    Private Sub txtWriteCurrent_Leave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtWriteCurrent.Leave
        ' Val reads the leading number, so "12.5mA" becomes 12.5 and text with no number becomes
        ' 0. The box is then rewritten with the normalized value.
        OwnerTest.TestWriteCurrent = CSng(Val(txtWriteCurrent.Text))
        txtWriteCurrent.Text = CStr(OwnerTest.TestWriteCurrent)
        If Tryoutinprogress Then Wqst.QSTHardware.PrWriteCurrent = OwnerTest.TestWriteCurrent
    End Sub
    Private Sub txtWriteFrequency_Leave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtWriteFrequency.Leave
        OwnerTest.TestWriteFrequency = CSng(Val(txtWriteFrequency.Text))
        txtWriteFrequency.Text = CStr(OwnerTest.TestWriteFrequency)
        If Tryoutinprogress Then Wqst.SystemParameters.DefaultWriteFrequency = OwnerTest.TestWriteFrequency
    End Sub


    Public WriteOnly Property ShowProgress() As String
        Set(ByVal Value As String)
            ' New messages go in at index 0, so the list reads newest first.
            lstFeedBack.Items.Insert(0, Value)
        End Set
    End Property

    Public Property Activate As System.Windows.Forms.MethodInvoker Implements iQSTUserControl.Activate

    Public Function GetChart(SizeXmm As Integer, SizeYmm As Integer) As System.Drawing.Image Implements iQSTUserControl.GetChart
        ' This page supplies no chart.
        GetChart = Nothing

    End Function

    Public ReadOnly Property LongLabel As String Implements iQSTUserControl.LongLabel
        Get
            ' The test ID and user name are joined with no separator.
            Return OwnerTest.TestID & OwnerTest.UserName
        End Get
    End Property

    Public ReadOnly Property MenuPTR As System.Windows.Forms.UserControl Implements iQSTUserControl.MenuPTR
        Get
            Return Me
        End Get
    End Property

    Public Property OwnerTestKey As String Implements iQSTUserControl.OwnerTestKey

    Public Sub PickResult(rsidx As Short) Implements iQSTUserControl.PickResult
    End Sub

    ''' <summary>
    ''' Must be called before Load so that OwnerTest is set.
    ''' </summary>
    Public Sub RunTimeInit(ByRef lOwnerTest As clsQSTTestNET) Implements iQSTUserControl.RunTimeInit
        OwnerTest = lOwnerTest
        Me.OwnerTestKey = lOwnerTest.Key
    End Sub

    Public ReadOnly Property ShortLabel As String Implements iQSTUserControl.ShortLabel
        Get
            Return LongLabel
        End Get
    End Property

    Private Sub grdWC_CellContentClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles grdWC.CellContentClick

    End Sub

    Private Sub grdWC_CellValueChanged(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles grdWC.CellValueChanged
        ' Applying only while the cell is in edit mode skips value changes that come from data
        ' binding or from code.
        If grdWC.CurrentCell Is Nothing Then Exit Sub
        If grdWC.CurrentCell.IsInEditMode Then CMDaPPLY_Click()
    End Sub
End Class
