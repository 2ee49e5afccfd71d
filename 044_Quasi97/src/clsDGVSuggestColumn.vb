''' <summary>
''' Provides a grid column whose cells are text cells edited through dgvEditControl, a drop-down
''' combo box control. When editing begins, the cell copies its formatted value into the control's
''' text. While it does so it raises StartingEditControl, which lets the control's selection handler
''' ignore that setup step.
''' </summary>
Public Class clsDGVSuggestColumn : Inherits DataGridViewColumn


    Public Sub New()
        ' The template cell is a dgvCell, so cells created for this column take that type.
        MyBase.New(New dgvCell)
    End Sub

    Private Sub InitializeComponent()

        Dim dataGridViewCellStyle1 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        dataGridViewCellStyle1.BackColor = System.Drawing.SystemColors.Window
        dataGridViewCellStyle1.ForeColor = System.Drawing.SystemColors.WindowText
        dataGridViewCellStyle1.SelectionBackColor = System.Drawing.SystemColors.Highlight
        dataGridViewCellStyle1.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        Me.DefaultCellStyle = dataGridViewCellStyle1

    End Sub
    Public Class dgvCell : Inherits DataGridViewTextBoxCell

        Public StartingEditControl As Boolean
        Public Sub New()

        End Sub
        Public Overrides Sub InitializeEditingControl(rowIndex As Integer, initialFormattedValue As Object,
                                                      dataGridViewCellStyle As System.Windows.Forms.DataGridViewCellStyle)
            StartingEditControl = True
            ' Mono's text box cell puts a text box of its own in place of this cell's editing control
            ' (its cell base only checks that there is one), so under Mono the base is left out.
            If Type.GetType("Mono.Runtime") Is Nothing Then MyBase.InitializeEditingControl(rowIndex, initialFormattedValue, dataGridViewCellStyle)
            Try
                ' TryCast yields Nothing when the grid's editing control is of another type, and
                ' the text copy is then skipped.
                Dim ec As dgvEditControl = TryCast(Me.DataGridView.EditingControl, dgvEditControl)
                If ec IsNot Nothing Then

                    ec.Text = initialFormattedValue
                End If
            Catch ex As Exception

            Finally
                ' Cleared in Finally so that the flag is false again even if setting the text
                ' throws.
                StartingEditControl = False
            End Try

        End Sub
        Public Overrides ReadOnly Property EditType() As System.Type
            Get
                Return GetType(dgvEditControl)
            End Get
        End Property
    End Class
End Class
