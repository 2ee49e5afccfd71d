' Diagnostic form for an FTDI USB chip: one button initializes it, one sends a hex byte as a write
' command, and one reads a status byte back and decodes it for the results list. All three share
' the DevMain device and the receive buffers, so InitUSB is expected to succeed before writes or
' reads.
Imports FTD2XX_NET

Public Class FrmDiagnostics

    Private Sub BtnInitialize_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnInitialize.Click
        ' Only the label text reflects whether InitUSB succeeded.
        If InitUSB() Then
            TxtBxInitialized.Text = "Chip Initialized"
        Else
            TxtBxInitialized.Text = "Chip Not Initialized"
        End If

    End Sub

    Private Sub BtnWrite_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnWrite.Click
        ' Text is parsed as hex, so "1F" sends &H1F (31); empty text, non-hex digits or values
        ' above FF are reported before anything is written.
        Dim WriteValue As Byte
        If Not Byte.TryParse(TxtBxWrite.Text.ToString, System.Globalization.NumberStyles.HexNumber, Nothing, WriteValue) Then
            ListBxRslt.Items.Add("Write &H" + TxtBxWrite.Text.ToString + " Invalid")
            Exit Sub
        End If
        If WriteEECmd(DevMain, WriteValue) = FTDI.FT_STATUS.FT_OK Then
            ListBxRslt.Items.Add("Wrote &H" + TxtBxWrite.Text.ToString + " Successfully")
        Else
            ListBxRslt.Items.Add("Write &H" + TxtBxWrite.Text.ToString + " Failed")
        End If
    End Sub

    Private Sub BtnRead_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnRead.Click
        ' The pending byte count sizes the following Read, which drains those bytes into
        ' InputBuffer.
        FT_STATUS = DevMain.GetRxBytesAvailable(dwNumInputBuffer)

        FT_STATUS = DevMain.Read(InputBuffer, dwNumInputBuffer, dwNumBytesRead)

        ' A result is shown only when ReadEECmd returns FT_OK and the earlier Read returned at
        ' least one byte; only the first byte is decoded.
        If ReadEECmd(DevMain, M_lastwritten) = FTDI.FT_STATUS.FT_OK AndAlso dwNumBytesRead > 0 Then
            ListBxRslt.Items.Add(GetStatusResult(InputBuffer(0)))
        Else
            ListBxRslt.Items.Add("Read Failed")
        End If

    End Sub
End Class
