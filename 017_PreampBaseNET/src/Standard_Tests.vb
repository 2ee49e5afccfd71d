Option Explicit On

Imports System.Runtime.InteropServices
Imports Quasi97

#Region "RDX/RDY TEST"

#Region "RDXRDYTests"
''' <summary>
''' Defines the RDx/RDy Parametric Tests
''' </summary>
<ComVisible(True), _
ClassInterface(ClassInterfaceType.AutoDual)> _
Public Class RDXRDYTests
    Implements iPreampTest
#Region "Constants"
    ''' <summary>
    ''' (Value = 6) Sense Mux setting for RDX measurement
    ''' </summary>
    Private Const SRCRDX As Short = 6
    ''' <summary>
    ''' (Value = 7) Sense Mux setting for RDY measurement
    ''' </summary>
    Private Const SRCRDY As Short = 7
#End Region

#Region "Member Variables"
    ''' <summary>
    ''' This property identifies each test.  This ID is used to identify tests to run from interface screens.
    ''' This particular test also uses this ID throughout the code as a unique piece of documentation.
    ''' </summary>
    ''' <remarks>
    ''' This is a required member of the interface iPreampTest 
    ''' </remarks>
    Private mvarID As String = "RDX/RDY Tests"
#End Region

#Region "Interface Methods"
    ''' <summary>
    ''' This method initializes all of the results needed by the test class.
    ''' </summary>
    ''' <param name="test">a pointer to the Test class used to register each result</param>
    Public Sub Initialize(ByRef test As Object) Implements iPreampTest.Initialize
        ' These names must exactly match the names passed to AddResult in Execute.
        test.RegisterResult("RDx (V)")
        test.RegisterResult("RDy (V)")
        test.RegisterResult("RDx - RDy (V)")
    End Sub

    ''' <summary>
    ''' This is the method that actually performs the tests.
    ''' </summary>
    ''' <param name="test">a pointer to the Test class used to record each result</param>
    Public Sub Execute(ByRef test As Object) Implements iPreampTest.Execute
        ' If Cycles is zero or less, the loop does not run and no results are recorded.
        Dim iterations As Short
        Dim rdx As Double
        Dim rdy As Double

        Try

            'loop through multiple cycles as many times as requested
            For iterations = 1 To test.Cycles

                'MEASURE RDX
                Hdw.VoltSenseMux = SRCRDX                     'configure the system for RDx measurement
                ' The sense mux must be set before each read, because the ADC reads whatever
                ' source is selected.
                rdx = Hdw.HReadADC(True, 10, 100)      'read RDx voltage using the ADC inside the AMSUs
                test.colResults.Item(1).AddResult("RDx (V)", rdx, iterations)      'update results object

                'MEASURE RDY
                Hdw.VoltSenseMux = SRCRDY                     'configure the system for RDy measurement
                rdy = Hdw.HReadADC(True, 10, 100)      'read RDy voltage using the ADC inside the AMSUs
                test.colResults.Item(1).AddResult("RDy (V)", rdy, iterations)      'update results object

                ' The difference uses the RDx and RDy values from this same cycle.
                test.colResults.Item(1).AddResult("RDx - RDy (V)", rdx - rdy, iterations)      'difference between RDx and RDy

            Next  'end of iterations loop

        Catch ex As Exception
            ' An exception ends all remaining cycles. Results already added for earlier cycles
            ' are kept.
            ExceptionHandler("Execute", ex, ID)
        End Try
    End Sub

    ''' <summary>
    ''' This is a required property to provide the test ID name for other classes to use in identifying each specific test.
    ''' </summary>
    ''' <value>The name of the test</value>
    ''' <returns>The test name</returns>
    Public ReadOnly Property ID() As String Implements iPreampTest.ID
        Get
            ID = mvarID
        End Get
    End Property
#End Region

End Class
#End Region

#End Region

#Region "POINT TO POINT TESTS"

#Region "PointPointTests"
''' <summary>
''' Defines the Point to Point Parametric Tests
''' </summary>
<ComVisible(True), _
ClassInterface(ClassInterfaceType.AutoDual)> _
Public Class PointPointTests
    Implements iPreampTest

#Region "Member Variables"
    ''' <summary>
    ''' This property identifies each test.  This ID is used to identify tests to run from interface screens.
    ''' This particular test also uses this ID throughout the code as a unique piece of documentation.
    ''' </summary>
    ''' <remarks>
    ''' This is a required member of the interface iPreampTest 
    ''' </remarks>
    Private mvarID As String = "Point to Point Tests"
#End Region

#Region "Interface Methods"
    ''' <summary>
    ''' This method initializes all of the results needed by the test class.
    ''' </summary>
    ''' <param name="test">a pointer to the Test class used to register each result</param>
    Public Sub Initialize(ByRef test As Object) Implements iPreampTest.Initialize
        test.RegisterResult("P/P")
        test.RegisterResult("P/P FAIL")
    End Sub

    ''' <summary>
    ''' This is the method that actually performs the tests.
    ''' </summary>
    ''' <param name="test">a pointer to the Test class used to record each result</param>
    Public Sub Execute(ByRef test As Object) Implements iPreampTest.Execute
        Dim iterations As Short
        Dim jFirstPin As Short
        Dim kSecondPin As Short
        Dim isCombinationException As Short
        Dim sPinNames As String
        Dim sFirstPinSelect As String
        Dim sSecondPinSelect As String
        Dim excess As Single
        Dim ex As Exception
        Dim result As String
        Dim i As Short
        Dim j As Short
        Dim m As Short

        Try

            result = "OK"

            'SET POINT TO POINT MEASUREMENT
            Hdw.PtPtMode = True

            'perform measurements on all cycles needed
            For iterations = 1 To test.Cycles

                ' Reset on every cycle so that a failure in an earlier cycle is not recorded
                ' again in later ones.
                result = "OK"

                ' Cleared on every cycle so that the failing-pair list holds only the pairs
                ' from this cycle.
                sPinNames = ""

                'leave the iterations loop if operator has selected to stop the test
                If qst.QuasiParameters.AbortTest Then Exit For

                ' Each unordered pair is measured once (j always starts after i). For example,
                ' 10 pins give 45 measurements per cycle. Exit For only leaves the innermost
                ' loop, so every loop level checks AbortTest again.
                For i = 0 To mvarPinArray.Count - 1

                    'leave the For I loop if operator has selected to stop the test
                    If qst.QuasiParameters.AbortTest Then Exit For

                    jFirstPin = CType(mvarPinArray.Item(i).PinMapsTo, Short)

                    'save name of present pin that is driven by the matrix
                    sFirstPinSelect = mvarPinArray.Item(i).PinName()

                    'this second loop start with the "next" pin number after loop i.
                    'If I = MvarPinArray.count, then the loop doesn't run
                    For j = CType(i + 1, Short) To CType(mvarPinArray.Count - 1, Short)
                        'give time for other processes to run.
                        System.Windows.Forms.Application.DoEvents()

                        'leave the For J loop if operator has selected to stop the test
                        If qst.QuasiParameters.AbortTest Then Exit For

                        'Kput the K pin mapping for the K pin to be measured
                        kSecondPin = CType(mvarPinArray.Item(j).PinMapsTo, Short)

                        'save name of present pin that monitors the matrix
                        sSecondPinSelect = mvarPinArray.Item(j).PinName

                        'look at every element in the relaxation array if we need to exclude this measurement
                        For m = 0 To CType(mvarPinExceptArray.Count - 1, Short)

                            'see if this is an excluded measurement.
                            If (sFirstPinSelect = mvarPinExceptArray.Item(m).PinName1) And _
                                (sSecondPinSelect = mvarPinExceptArray.Item(m).PinName2) Then
                                ' isCombinationException is a Short, so True is stored as -1.
                                ' The bitwise Not below then gives 0, which skips the pair. A
                                ' match only counts when PinName1 equals the first pin and
                                ' PinName2 equals the second pin, so an exception listed in
                                ' the reverse order does not exclude the pair.
                                isCombinationException = True
                                'we don't need to look further
                                Exit For

                            Else
                                ' When the exception list is empty this loop never runs and
                                ' the flag keeps its previous value, which is False unless an
                                ' earlier pair matched.
                                isCombinationException = False

                            End If
                        Next

                        'dont measure if this is an excluded comparison
                        If Not isCombinationException Then
                            ' The in-series resistance of both pins is summed and passed with
                            ' the pair, e.g. 10 + 15 = 25.
                            excess = mvarPinArray.Item(i).InSeriesRes + mvarPinArray.Item(j).InSeriesRes

                            ' A True return means a short was found. It fails the whole cycle
                            ' but does not stop the other pairs from being checked.
                            If Hdw.HreadPinToPinShortNew(jFirstPin, kSecondPin, excess) Then
                                result = "FAIL"
                                ' Each failing pair is appended as "first+second;", so two
                                ' failures give "A+B;C+D;".
                                sPinNames = sPinNames & sFirstPinSelect & "+" & sSecondPinSelect & ";"
                            End If
                        End If
                    Next j
                    ' The "/" operator divides as Double, and the last value of i is Count -
                    ' 1, so progress stops short of 100. With 4 pins it shows 0, 25, 50, 75.
                    ' An empty pin list never reaches this line, so there is no division by
                    ' zero.
                    qst.QstStatus.Progress = (100 * i / mvarPinArray.Count)
                Next i

                ' "NONE" is recorded instead of an empty string when no pair failed.
                If sPinNames = "" Then
                    sPinNames = "NONE"
                End If
                ' After an abort inside the pin loops, the partially measured cycle is still
                ' recorded here before the iterations loop exits.
                test.colResults.Item(1).AddResult("P/P", result, iterations)      'update results object
                test.colResults.Item(1).AddResult("P/P FAIL", sPinNames, iterations)      'update results object
            Next

        Catch ex
            ExceptionHandler("Execute", ex, ID)

        End Try
        'BACK TO NORMAL MODE
        Hdw.PtPtMode = False
        ' This sits after the Try block, so once ExceptionHandler returns, the hardware still
        ' leaves point-to-point mode and the progress display is reset.
        qst.QstStatus.Progress = 0
    End Sub

    ''' <summary>
    ''' This is a required property to provide the test ID name for other classes to use in identifying each specific test.
    ''' </summary>
    ''' <value>The name of the test</value>
    ''' <returns>The test name</returns>
    Public ReadOnly Property ID() As String Implements iPreampTest.ID
        Get
            ID = mvarID
        End Get
    End Property
#End Region

End Class
#End Region

#End Region

#Region "VOICE COIL TEST"

#Region "VoiceCoilTests"
''' <summary>
''' Defines the Voice Coil Resistance and Polarity Test
''' </summary>
''' <remarks>No longer supporting non-2001Plus systems</remarks>
<Obsolete("no longer supporting non-2001Plus systems")> _
<ComVisible(True), _
ClassInterface(ClassInterfaceType.AutoDual)> _
Public Class VoiceCoilTests
    Implements iPreampTest

#Region "Member Variables"
    ''' <summary>
    ''' This property identifies each test.  This ID is used to identify tests to run from interface screens.
    ''' This particular test also uses this ID throughout the code as a unique piece of documentation.
    ''' </summary>
    ''' <remarks>
    ''' This is a required member of the interface iPreampTest 
    ''' </remarks>
    Private mvarID As String = "Voice Coil Tests"
#End Region

#Region "Interface Methods"
    ''' <summary>
    ''' This method initializes all of the results needed by the test class.
    ''' </summary>
    ''' <param name="test">a pointer to the Test class used to register each result</param>
    Public Sub Initialize(ByRef test As Object) Implements iPreampTest.Initialize
        test.RegisterResult("Coil Resistance (Ohm)")
        test.RegisterResult("Coil Polarity")
    End Sub

    ''' <summary>
    ''' This is the method that actually performs the tests.
    ''' </summary>
    ''' <param name="test">a pointer to the Test class used to record each result</param>
    Public Sub Execute(ByRef test As Object) Implements iPreampTest.Execute
        Dim polarity As Short
        Dim resistance As Double
        Dim iterations As Short
        Dim ex As Exception

        Try
            For iterations = 1 To test.Cycles

                ' The driver is switched on before the delay and read, and it stays on until
                ' polarity has also been read.
                Hdw.VoiceCoilDriver = True      'mark the polarity of the voice coil resistance

                Hdw.Hdelay(50000)
                resistance = Hdw.HReadVCRes(10)       'read the resistance value from the analog mux board

                ' Polarity must be read before the driver is switched off below.
                polarity = Hdw.VoiceCoilPolarity      'see what the polarity of this pin-pair was

                Hdw.VoiceCoilDriver = False

                ' Resistance is recorded every cycle, whatever polarity value was read.
                test.colResults.Item(1).AddResult("Coil Resistance (Ohm)", resistance, iterations)   'send resistance value to the database

                'populate the variable for the return parameter for the test result
                Select Case polarity
                    ' Only -1, 1 and 0 are mapped. Any other value records no polarity for
                    ' this cycle.
                    Case -1
                        test.colResults.Item(1).AddResult("Coil Polarity", "Neg", iterations)   'send polarity value to the database
                    Case 1
                        test.colResults.Item(1).AddResult("Coil Polarity", "Pos", iterations)   'send polarity value to the database
                    Case 0
                        test.colResults.Item(1).AddResult("Coil Polarity", "Unknown", iterations)   'send polarity value to the database
                End Select

            Next iterations

        Catch ex
            ' An exception ends all remaining cycles, and it can leave the driver in whatever
            ' state it was in when the exception was raised.
            ExceptionHandler("Execute", ex, ID)

        End Try
    End Sub

    ''' <summary>
    ''' This is a required property to provide the test ID name for other classes to use in identifying each specific test.
    ''' </summary>
    ''' <value>The name of the test</value>
    ''' <returns>The test name</returns>
    Public ReadOnly Property ID() As String Implements iPreampTest.ID
        Get
            ID = mvarID
        End Get
    End Property
#End Region

End Class
#End Region

#End Region
