Imports Quasi97
Imports System.Runtime.InteropServices
Imports System.Drawing
Imports System.Windows.Forms

Module modMain
    Public AssyTitle As String = "HAMRApp"
    Public Const Manufacturer As String = "Northwind Test Systems"
    Public Const CRNTSNS As Long = 1            'Do we have the current sense option
    Private Const ErrModID As String = "Utils: "
    Public gTimer As New CStopWatchMM

    Public AppDataPath As String
    Public VividColors(7) As Color
    Public qst As Quasi97.Application
    Public curhdw As QST2001Plus
    Public Const CAL As Boolean = True          'This enables the calibration code

    ''' <summary>
    ''' These are bit flags, combined with Or.
    ''' </summary>
    Public Enum TestFeatures As UInt32            'Define test features that other components of the configuration can use
        SweepEnab = 1
        SweepBiasEnab = &H2
        SweepRegistersEnab = &H4
        StaticHeadCapable = &H8
        AdaptiveParameters = &H10
        parametersregistered = &H20
        localAbort = &H40
        SingleThread = &H80
    End Enum

    Public Enum ValidateOptions As Byte
        enormal
        eQuiet
        eSkip
    End Enum

    Public GValidateOption As ValidateOptions

    Public Enum StressMode As Byte
        strStoreParams = 1
        strrestoreparams = 2
        strRunStress = 3
    End Enum

    Public Sub RestoreDefaultBias()
        ' On a spin stand only the selected channel is reset. Other configurations reset both
        ' channels, with 0 for channel A and 1 for channel B.
        Select Case qst.SystemParameters.TesterConfig
            Case ConfigTypes.qstspinstand
                Select Case qst.SystemParameters.MRChannel
                    Case MRChannels.A
                        qst.QSTHardware.SetBias(0, qst.SystemParameters.DefaultReadBiasCh1)
                    Case MRChannels.B
                        qst.QSTHardware.SetBias(1, qst.SystemParameters.DefaultReadBiasCh2)
                End Select
            Case Else
                qst.QSTHardware.SetBias(0, qst.SystemParameters.DefaultReadBiasCh1)
                qst.QSTHardware.SetBias(1, qst.SystemParameters.DefaultReadBiasCh2)
        End Select
    End Sub


    Public Sub GetAppDataPath()
        AppDataPath = String.Concat(Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData) + "\", Manufacturer & "\Quasi97")
    End Sub

    Public Sub ExceptionHandler(ByVal FuncName As String, ByVal ex As Exception, ByVal ErrSource As String)
        Dim mymesg As String
        mymesg = "[" & FuncName & "] " & ex.Message & vbCr & ex.StackTrace & vbCr
        Dim Quasi97Title As String = "HAMRApp"
        MyMesgBox(mymesg, vbOKOnly, Quasi97Title)
    End Sub

    ''' <summary>
    ''' This routine is used to replace a clsQSTTestNET Test with a userform embedded panel
    ''' </summary>
    ''' <param name="genForm">The generictestform that hosts the panel</param>
    ''' <param name="OwnTest">The Testobject that will disappear</param>
    ''' <param name="paramMenu">The actual paramMenu replacing the default panels</param>
    ''' <remarks>Restore the menu size based on content size, not maximized size</remarks>
    Public Sub InitDefaultTestForm(ByVal genForm As ucGenericTestForm, ByVal OwnTest As clsQSTTestNET, Optional ByRef paramMenu As Panel = Nothing)
        If paramMenu IsNot Nothing Then
            'Replace default Test classs dialog panels with the pasted in usercontrol 
            Dim hostpanel As SplitterPanel = genForm.pnlParamResult.Panel1
            With hostpanel
                While .Controls.Count > 0
                    .Controls.RemoveAt(0)
                End While
                ' The panel must be detached from the form before it is added to the host panel.
                genForm.Controls.Remove(paramMenu)
                .Controls.Add(paramMenu)
                genForm.pnlMain.Dock = DockStyle.Fill
                ' Sizes the split to the panel's content rather than the form size. For example, a
                ' content height of 300 with margins of 6 gives 306.
                genForm.pnlParamResult.SplitterDistance = paramMenu.AutoScrollMinSize.Height + paramMenu.Margin.Size.Height
                ' Gives the panel its content width from the right edge. For example, a width of
                ' 1000, content of 400 and margins of 6 gives 594.
                genForm.pnlMain.SplitterDistance = genForm.pnlMain.Width - (paramMenu.AutoScrollMinSize.Width + paramMenu.Margin.Size.Width)
                ' Docks the panel only after the splitters are sized from its minimum size.
                paramMenu.Dock = DockStyle.Fill
                hostpanel.AutoScroll = True
            End With
        Else
            genForm.grdTestParam.DataSource = OwnTest.colParameters
        End If
    End Sub

    ''' <summary>
    ''' Validate an item agains subsets. 
    ''' </summary>
    ''' <param name="item"></param>
    ''' <param name="Subsets"></param>
    ''' <returns>True or false, after throwing an exception</returns>
    ''' <remarks>To avoid values being limited</remarks>
    Public Function ValidateItemExcep(ByRef item As Single, ByRef label As String, ByVal Subsets() As Single) As Boolean
        Dim Val As Double
        Val = Microsoft.VisualBasic.Conversion.Val(item)
        ' eSkip suppresses the message box, so the caller gets an exception instead of a dialog.
        If Not ValidateItem2(ValidateOptions.eSkip, item, label, Subsets) Then
            Dim suballowed As String = ""
            ' Builds the band list for the exception text. Subsets must have an even length here
            ' too, or this loop fails with an index error.
            For i As Int16 = 0 To UBound(Subsets) Step 2
                suballowed += " " & CStr(Subsets(i)) & ".." & CStr(Subsets(i + 1))
            Next
            Throw New ArgumentOutOfRangeException(label, Val, "Allowed range: " & suballowed)
        End If
        Return True
    End Function

    ''' <summary>
    ''' This is a very general validation routine that checks an item against
    ''' a bunch of subsets of values specifying a range.
    ''' </summary>
    ''' <param name="valoption">Specify how the routine handles numbers outside allowed range</param>
    ''' <param name="item">value being tested.</param>
    ''' <param name="label">The name of the data box</param>
    ''' <param name="subsets">An array of numeric values, each pair defining a band of valid values</param>
    ''' <returns>True or False indicating validation result</returns>
    ''' <remarks>The routine returns true 
    ''' <list type="number">
    ''' <item>If option is eQuiet and value is outside range, the value is limited to the first range</item>
    ''' </list>
    ''' </remarks>
    Public Function ValidateItem2(ByVal valoption As ValidateOptions, ByRef item As Object, _
    ByVal label As String, ByVal subsets As Array) As Boolean
        Dim i As Int16
        Dim Val As Double
        Dim lowlimit As Object, hilimit As Object
        Dim mymesg As String
        Dim OutofLimits As Boolean = False

        ' If an exception is caught below, the result stays False after the message is shown.
        ValidateItem2 = False
        Try
            Val = Microsoft.VisualBasic.Conversion.Val(item)
            mymesg = label & ". " & Val & " is out of range: "
            ' subsets must hold an even count of values, read as low then high for each band. An
            ' odd count makes the last read fail, and the handler below then reports it.
            For i = 0 To UBound(subsets) Step 2
                lowlimit = subsets(i)
                hilimit = subsets(i + 1)
                mymesg = mymesg & lowlimit & " .. " & hilimit & "; "
                ' OutofLimits is set to True when the value falls inside a band, so the loop stops
                ' at the first matching band.
                If (Val >= lowlimit And Val <= hilimit) Then
                    OutofLimits = True
                    Exit For
                End If
            Next
            If Not OutofLimits Then
                If valoption = ValidateOptions.eQuiet Then
                    ' eQuiet clamps only to the first band. For example, with bands {0,5,10,20}
                    ' and an item of 7, the item becomes 5 and the result is True.
                    lowlimit = subsets(0)
                    hilimit = subsets(1)
                    If (item < lowlimit) Then
                        item = lowlimit
                    End If
                    If (item > hilimit) Then
                        item = hilimit
                    End If
                    ValidateItem2 = True
                ElseIf valoption = ValidateOptions.enormal Then
                    MyMesgBox(mymesg, vbInformation, "Quasi 97")
                    ValidateItem2 = False
                ElseIf valoption = ValidateOptions.eSkip Then
                    ValidateItem2 = False
                Else
                    ValidateItem2 = True
                End If
            Else
                ValidateItem2 = True
            End If
        Catch ex As Exception
            ExceptionHandler("ValidateItem2", ex, ErrModID)
        End Try
    End Function

End Module
