''' <summary>
''' Measures the capacitance and resistance of one PZT channel of the current head through a
''' late-bound capacitance meter, as a preamp test plugin. TryConnectingToCMeter must run first to
''' obtain the meter handle. Initialize registers the two result names, and Execute adds one value
''' of each per cycle under the same names. Execute routes the chosen channel to the meter on the
''' current head's side, checks the meter's reference capacitor, then loops over the test cycles,
''' averaging several capacitance readings in each. After routing, every exit puts the saved
''' front-end PZT channels back.
''' </summary>
Public Class clsPZTtest
    Implements PreampBaseNET.iPreampTest

    Public Shared SharedTestID As String = "PZT Test"

    ''' <summary>
    ''' Indexes ChannelName, so only 0 or 1 are valid; Execute also adds 7 times this value to the
    ''' routed channel number.
    ''' </summary>
    Public Channel As Integer = 0
    Private ChannelName() As String = {"PZT A", "PZT B"}

    ''' <summary>
    ''' Declared with no type, so it is Object and every meter call is late-bound; Nothing means no
    ''' meter was found.
    ''' </summary>
    Public CMeterHDW

    Private mvarResTimeoutMs As Single = 1000
    ''' <summary>
    ''' Upper clamp for resistance results; a value of 0 or less stops NaN readings from being
    ''' replaced in Execute.
    ''' </summary>
    Private mvarMaxResistance As Single = 200 ' MOhm
    Private CapSW As New CStopWatchMM

    Private Class NR ' The names of each of the results
        Public Cap As String = "Capacitance (nF)"
        Public Res As String = "Resistance (MOhm)"
    End Class

    Private myNR As New NR

    Public Sub TryConnectingToCMeter()
        ' Leaves CMeterHDW as Nothing when there is no "CMeter" option or handle, which makes
        ' Execute report "-" results.
        Dim CMO As clsHardwareOption = HOptManager.GetPointerByFunctionNET("CMeter")
        If Not CMO Is Nothing AndAlso Not CMO.GetHandle Is Nothing Then
            CMeterHDW = CMO.GetHandle.Hardware
        Else
            CMeterHDW = Nothing
        End If
    End Sub

    Public ReadOnly Property ID As String Implements PreampBaseNET.iPreampTest.ID
        Get
            Return SharedTestID & ChannelName(Channel)
        End Get
    End Property

    Public Sub Execute(ByRef test As Object) Implements PreampBaseNET.iPreampTest.Execute
        If CMeterHDW Is Nothing Then
            gUserMsgBox("Can not run " & ID & ". Enable CMeterOpt in hardware options.")
            test.colResults(1).AddResult(ChannelName(Channel) & " " & myNR.Cap, "-")
            test.colResults(1).AddResult(ChannelName(Channel) & " " & myNR.Res, "-")
            Exit Sub
        End If

        ' Returns before the channels are saved or changed, so nothing needs restoring, and no
        ' results are added.
        If Not TConfig Is x12HGA Then
            gUserMsgBox("The test " & ID & " can only run on 12xHGA")
            Exit Sub
        End If

        Dim PSTCount As Integer = 0

        'restore original setting when we leave
        Dim originalPZTChans(1) As Integer
        originalPZTChans(0) = x12HGA.objx12.x6FE(0).PZTChannel()
        originalPZTChans(1) = x12HGA.objx12.x6FE(1).PZTChannel()

        With x12HGA._curhead
            ' Example: dtcNum 1, ch 0 and Channel 1 give 1 + 2 + 0 + 7 = 10. The other side is
            ' then set to 0, so only one side is routed.
            x12HGA.objx12.x6FE(.side).PZTChannel = 1 + 2 * CInt(.dtcNum) + .ch + 7 * Channel

            x12HGA.objx12.x6FE(1 - .side).PZTChannel = 0

            x12HGA.objx12.x6FE(.side).hlcBrd.getPZTshunt(.Head Mod 6, Channel)
        End With


        Dim s0 As Short = 1 << PSTCount
        Dim s1 As Short = 1 << PSTCount

        CMeterHDW.ResTimeout = mvarResTimeoutMs

        CapSW.Reset()
        CMeterHDW.StartMeasure(s0 Or &H10, 0, 0)
        If CMeterHDW.Present Then CMeterHDW.LoadResultsNew()

        ' Sets how many capacitance readings each cycle averages, keeping their total time near
        ' 500 ms. A first measurement of 120 ms gives 500/120 ≈ 4.17, converted to 4. Anything
        ' over 1000 ms gives 0, which is raised to 1.
        Dim n As Short = 500 / CapSW.ElapsedTimems

        If n < 1 Then n = 1

        Dim s2 As Short = 0
        Dim ChanRes As Single
        Dim Cap As Single
        Dim CapRes As Integer = 0

        ' A low reading on the cell sets its bit in s2, which is passed as the third mask to every
        ' later StartMeasure.
        If CMeterHDW.GetCapacitance(PSTCount) < 100 Then ' get reference capacitor value
            s2 = s2 Or (1 << (PSTCount And 15))
        End If

        Cap = CMeterHDW.GetCapacitance(4) / 1000 ' only matters the first time

        Dim rt As Single = CMeterHDW.GetRefCapnF - Cap

        ' A drift of more than 2% from the stored reference asks the user. Cancel restores the
        ' channels and stops with no results. OK continues but sets CapRes, so every cycle reports
        ' -4 instead of the measured capacitance.
        If CMeterHDW.Present And Math.Abs(1 - (Cap / CMeterHDW.GetRefCapnF)) > 0.02 Then
            Dim msg As String = "Reference capacitor value changed signficantly [" & Math.Round(Cap, 3) & " vs " & Math.Round(CMeterHDW.GetRefCapnF, 3) & "]. The capacitance meter module may be broken. Please contact Northwind Instruments"
            If gUserMsgBox(msg, MsgBoxStyle.OkCancel) = MsgBoxResult.Cancel Then
                x12HGA.objx12.x6FE(0).PZTChannel = originalPZTChans(0)
                x12HGA.objx12.x6FE(1).PZTChannel = originalPZTChans(1)
                Exit Sub
            End If
            CapRes = -4
        End If

        For n0 As Integer = 1 To test.Cycles

            If Quasi.AbortTest Then
                Exit For
            End If

            CMeterHDW.StartMeasure(s0, s1, s2) ' toggle one of the pulsematrix cells
            ' A failed load ends all cycles; the channels are still restored after the loop.
            If CMeterHDW.Present Then If Not CMeterHDW.LoadResultsNew Then Exit For

            If (s0 And (1 << PSTCount)) Then
                Cap = CMeterHDW.GetCapacitance(PSTCount) / 1000.0
            End If

            If (s1 And (1 << PSTCount)) Then
                ChanRes = CMeterHDW.GetResistance(PSTCount)
                ' NaN becomes the maximum only when the maximum is positive; values above it are
                ' clamped down and negatives are raised to 0.
                If ((mvarMaxResistance > 0) AndAlso Single.IsNaN(ChanRes)) Or (ChanRes > mvarMaxResistance) Then ChanRes = mvarMaxResistance
                If ChanRes < 0 Then ChanRes = 0
            End If

            Dim loadFailed As Boolean = False
            ' Runs n - 1 more capacitance-only measurements, so n readings in all are summed into
            ' Cap and divided by n below.
            For n2 = 2 To n


                CMeterHDW.StartMeasure(s0, 0, s2) ' toggle one of the pulsematrix cells
                If CMeterHDW.Present Then If Not CMeterHDW.LoadResultsNew Then loadFailed = True : Exit For
                Cap += CMeterHDW.GetCapacitance(PSTCount) / 1000


            Next
            If loadFailed Then Exit For

            If CapRes <> 0 Then
                Cap = CapRes
            Else
                Cap /= n ' average
            End If


            test.colResults(1).AddResult(ChannelName(Channel) & " " & myNR.Cap, Cap, n0)

            test.colResults(1).AddResult(ChannelName(Channel) & " " & myNR.Res, ChanRes, n0)


        Next

        ' On exit, put the PZT channels back
        x12HGA.objx12.x6FE(0).PZTChannel = originalPZTChans(0)
        x12HGA.objx12.x6FE(1).PZTChannel = originalPZTChans(1)
    End Sub

    Public Sub Initialize(ByRef test As Object) Implements PreampBaseNET.iPreampTest.Initialize
        ' These names must match the strings Execute passes to AddResult.
        test.RegisterResult(ChannelName(Channel) & " " & myNR.Cap)
        test.RegisterResult(ChannelName(Channel) & " " & myNR.Res)
    End Sub


End Class
