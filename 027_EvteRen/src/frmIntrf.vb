Option Strict Off
Option Explicit On

Imports Quasi97.Ftdi

Friend Class frmIntrf
    Implements frmMain.subForm

    Public DeviceObj As clsIntrfBoard
    Private Const ErrModID As String = "frmIntrf: "

    Public Property ee() As New ctrlEEPROM Implements frmMain.subForm.ee
    Public Property reg() As New ctrlRegSet

    Public Property RootObj() As cls2010 Implements frmMain.subForm.RootObj

    Public Property Dev() As clsUnknownDevice Implements frmMain.subForm.Dev
        Get
            Dev = DeviceObj
        End Get
        Set(ByVal Value As clsUnknownDevice)
            ' Throws InvalidCastException for any device that is not a clsIntrfBoard.
            DeviceObj = CType(Value, clsIntrfBoard)
        End Set
    End Property


    Private Sub frmIntrf_Load(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles MyBase.Load
        Try
            reg.RegSetDevice = DeviceObj
            reg.Intrf = DeviceObj.objIF


            ee.ColEEPROMS = New List(Of EEPROM)

            ee.ColEEPROMS.Add(DeviceObj.EEMBI2C)
            ee.ColEEPROMS.Add(DeviceObj.EEMBSPI)

            ee.RefreshEEPROM()

            reg.InitControl()
            Me.Text = DeviceObj(0S) + "   <" + DeviceObj.objIF.TAG + ">"

        Catch ex As Exception
            ExceptionHandler(ex, ErrModID, "Form_load")
        End Try
    End Sub


    Private Sub cmdExtractData_Click(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles cmdExtractData.Click
        Try
            Dim RawData As String
            Dim BitStart As Short
            Dim BitLen As Short
            Dim TmpStr As String
            Dim DataArray() As UShort
            Dim idx As Integer
            Dim Cntr As Integer

            RawData = txtRawData.Text
            BitStart = Short.Parse(txtBitFrom.Text)
            BitLen = Short.Parse(txtBitLength.Text)

            ' Upper bound Len\4 gives one slot more than the full groups. For example, 8 digits
            ' give 3 slots, and the last stays 0.
            ReDim DataArray(Len(RawData) \ 4)

            '-- Convert the string input to a UShort array
            idx = 0
            ' Reads 4-digit hex groups from the right end, so DataArray(0) holds the lowest 16
            ' bits. With 6 digits characters 3 to 6 are read, and the first two fill the next slot.
            Cntr = Len(RawData) - 3
            While Cntr >= 1
                TmpStr = Mid(RawData, Cntr, 4)
                DataArray(idx) = UShort.Parse(TmpStr, Globalization.NumberStyles.HexNumber)
                idx = idx + 1
                Cntr = Cntr - 4
            End While
            If Cntr > -3 Then
                DataArray(idx) = UShort.Parse(Mid(RawData, 1, Cntr + 3), Globalization.NumberStyles.HexNumber)
            End If

            lstExtractData.Items.Clear()

            ' Runs once per BitLen bits from the start bit, counting a partial last field. For
            ' example, 8 digits with length 8 give 4 fields. A length of 0 throws and lands in the handler.
            For Cntr = 0 To (Len(RawData) * 4 - BitStart - 1) \ BitLen
                lstExtractData.Items.Add(Hex(ExtractData(DataArray, BitStart + Cntr * BitLen, BitLen)))
            Next Cntr

        Catch ex As Exception
            ExceptionHandler(ex, ErrModID, "cmdExtractData")
        End Try
    End Sub

    Public Event UpdateProgress(ByVal Prg As Single) Implements frmMain.subForm.UpdateProgress
    Public Event UpdateStatus(ByVal St As String) Implements frmMain.subForm.UpdateStatus

End Class
