Public Class ucFeatureVector
    ' Feature bit vector handler for the CheckedListBox
    ' lstFeatBits.  The feature bit vector in the
    '  EEPROM is stored in 1 or more EE locations.  
    ' On Initialize(), the EE fields are read, the bit
    ' vector reassembled and used to initialize lstFeatBits.
    ' On ItemCheck() event from the lstFeatBits control,
    ' the bit is set or cleared and the EE field rewritten
    ' with the changed Feature Bit setting.
    ' Call Initialize() to set up the vector in the feature bit box
    ' and store a pointer to the EEPROM containing the field

    Public ee As EEPROM
    Public FVIDX As Integer ' Subscript from Fields.dat
    Public StoredAsHex As Boolean = True
    Public ReadOnlyFlag As Boolean = False
    '------------------------------------------------------------------------------
    ' Main entry point. 
    ' fbits() : items in the lstFeatBits
    ' fvector: the feature vector itself
    '   If lee = Nothing, leeidx is ignored and items are RO
    '   If lee <> Nothing then the Named field is read, a read error is reported
    '                         and the vector cleared
    '                         else it is taken from the feature vector itself
    '   leeidx is the index into Fields.dat 
    '------------------------------------------------------------------------------
    Public Sub Initialize(ByVal fbits() As String, Optional ByVal fvector As Long = 0, Optional ByVal lee As EEPROM = Nothing, Optional ByVal leeidx As Short = 0)
        Try
            Dim ii As Integer

            lstFeatBits.Items.Clear()
            ee = lee
            FVIDX = leeidx


            ' Get the field from the EE
            If Not ee Is Nothing Then
                'Get the Feature Bits
                Try
                    If StoredAsHex Then
                        ' The hex field has no prefix, so "1A" gives 26. An empty or malformed
                        ' field is reported and treated as zero.
                        fvector = Long.Parse(ee.EEGetField(FVIDX), System.Globalization.NumberStyles.HexNumber)
                    Else
                        fvector = Long.Parse(ee.EEGetField(FVIDX), System.Globalization.NumberStyles.Number)
                    End If
                Catch exc As Exception
                    gUserMsgBox(exc.Message, MsgBoxStyle.Information, "Quasi 97", 0)
                    fvector = 0
                End Try
            End If

            'Load the bits from the value
            For ii = 0 To UBound(fbits)
                ' Item ii is checked when bit ii is set, so fvector 5 checks items 0 and 2. Only
                ' the first 64 items map to distinct bits, since the shift count wraps at 64.
                lstFeatBits.Items.Add(fbits(ii), (fvector And (1L << ii)) <> 0)
            Next ii
            displayCurrentFV(fvector)

            ' Without an EEPROM the list is read-only, which the control-colored background shows.
            ReadOnlyFlag = lee Is Nothing
            If ReadOnlyFlag Then
                CType(lstFeatBits, ListBox).BackColor = Color.FromKnownColor(System.Drawing.KnownColor.Control)
            Else
                CType(lstFeatBits, ListBox).BackColor = Color.FromKnownColor(System.Drawing.KnownColor.Window)
            End If

        Catch exc As Exception
            ExceptionHandler("Initialize", exc, "ucFeatureVector")
        End Try
    End Sub

    Private Sub displayCurrentFV(ByVal fvector As Long)
        If StoredAsHex Then
            ' Hex is shown without a prefix, so 26 shows as "1A".
            lblFVSum.Text = fvector.ToString("X")
        Else
            lblFVSum.Text = fvector.ToString
        End If
    End Sub

    Private Sub lstFeatBits_ItemCheck(ByVal sender As Object, ByVal e As System.Windows.Forms.ItemCheckEventArgs) Handles lstFeatBits.ItemCheck
        ' For checked changed, set or clear appropriate bit here
        If ReadOnlyFlag Then
            ' Restoring the current value cancels the user's click.
            e.NewValue = e.CurrentValue
        Else
            If Not ee Is Nothing Then
                Dim fvector As Long
                Dim fieldStr As String
                'Get the Feature Bits
                Try
                    ' The vector is re-read from the EEPROM rather than rebuilt from the list, so
                    ' set bits with no list item are kept. A parse failure here is silent and
                    ' starts from zero.
                    If StoredAsHex Then
                        fvector = Long.Parse(ee.EEGetField(FVIDX), System.Globalization.NumberStyles.HexNumber)
                    Else
                        fvector = Long.Parse(ee.EEGetField(FVIDX), System.Globalization.NumberStyles.Number)
                    End If
                Catch exc As Exception
                    fvector = 0
                End Try
                ' ItemCheck fires before the check state changes, so the new state comes from
                ' e.NewValue and not from the list.
                If e.NewValue Then
                    fvector = fvector Or (1L << e.Index)
                Else
                    fvector = fvector And Not (1L << e.Index)
                End If
                fieldStr = ""
                If StoredAsHex Then
                    fieldStr = fvector.ToString("X")
                Else
                    fieldStr = FormatEENum(fvector, 8)
                End If
                displayCurrentFV(fvector)
                ee.EESetField(FVIDX, fieldStr)
                ' Msg the user                    
                UTILS.SetStatusMessage("SAVE EEPROM if you wish the new setting to be saved.")
            End If
        End If
    End Sub

    Property HeaderText() As String
        Get
            HeaderText = lblHeader.Text
        End Get
        Set(ByVal Value As String)
            lblHeader.Text = Value
        End Set
    End Property
End Class
