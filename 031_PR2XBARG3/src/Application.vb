Imports System.Runtime.InteropServices
Imports System.ComponentModel
Imports System.Drawing
Imports PreampBaseNET


''' <summary>
''' COM-visible entry class: Initialize2 registers the tests with the host and Dispose removes them
''' again.
''' </summary>
<ComVisible(True)> <ClassInterface(ClassInterfaceType.AutoDual)> Public Class Application : Implements IDisposable
    Public ModuleID As String = "PR2xBARG3"
    Public ModuleDescr As String = "2xBar Gen3 Special Tests"
    Private WithEvents d As Quasi97.Designators
    Const MYDBASETABLE As String = "\BarG3Tests.mda"

    Private myStaticTestIDs As New List(Of String)
    ' Rel 1.07b: to the duck with REFDES

    ReadOnly Property QuasiAddIn() As Boolean
        Get
            ' Reading this property also sets ModTests.NetHostDetected.
            QuasiAddIn = True
            ModTests.NetHostDetected = True
        End Get
    End Property

    '
    'REL 0.92:Coming from Rev. C code:
    'set product-specific FixtureDefinitions
    'Description:
    ' MultiTest' Initialize2 has been called in Quasi97.SetMTCollection.
    ' now it's time to register the product test universe (tests with Active = False)


    'Coming from ModTests.SetGlobals
    Sub Initialize2(ByRef q As Object)
        Try
            If QST Is Nothing Then _
                QST = q
            QSTEventLog = (QST IsNot Nothing)

            VividColors(0) = Color.DarkBlue
            VividColors(1) = Color.FromArgb(255, Color.FromArgb(&H8800))
            VividColors(2) = Color.FromArgb(255, Color.FromArgb(&HCC0000)) '   RGB(204, 0, 0)
            VividColors(3) = Color.FromArgb(255, Color.FromArgb(&HEE8800))  '  RGB(238, 136, 0) 'brown
            VividColors(4) = Color.FromArgb(255, Color.FromArgb(&H8888))   ' RGB(0, 136, 136)
            VividColors(5) = Color.FromArgb(255, Color.FromArgb(&HCC0088)) ' RGB(204, 0, 136)
            VividColors(6) = Color.FromArgb(255, Color.FromArgb(&HFFF00))
            VividColors(7) = Color.FromArgb(255, Color.FromArgb(&H0))    ' RGB(0, 0, 0)    'still black, no kidding, maybe lack of white somewhere


            GetAppDataPath()
            ' MYDBASETABLE starts with a backslash, so a folder "C:\Data" gives
            ' "C:\Data\BarG3Tests.mda".
            Quasi97.ADOUtils.SynchronizeDatabases(AppDataPath & MYDBASETABLE, QST.QuasiParameters.SetupTmpFileName)


            QST.QuasiParameters.RegisterTestClassNET(clsRSamplingTest.SharedTestID, AssyTitle, AssyTitle & ".clsRSamplingTest", My.Resources.rsample, AssyTitle & ".ucRSampling")
            QST.QuasiParameters.RegisterTestClassNET(clsContactTest.sharedTestID, AssyTitle, AssyTitle & ".clsContactTest", My.Resources.ProbeContact, AssyTitle & ".ucProbeContact")
            QST.QuasiParameters.RegisterTestClassNET(clsIsolation.sharedtestID, AssyTitle, AssyTitle & ".clsIsolation", My.Resources.iso2, AssyTitle & ".ucIsolation")
            QST.QuasiParameters.RegisterTestClassNET(clsAtBias.SharedTestID, AssyTitle, AssyTitle & ".clsAtBias", My.Resources.atBias, AssyTitle & ".ucAtBias")
            ' Clearing first keeps IDs from an earlier call from being removed twice in Dispose.
            myStaticTestIDs.Clear()
            'Static Tests - part of the standard TEST FIXTURE (QuasiBase.Bas Main)
            AddStaticTest(New clsStaticContactResistance)
            AddStaticTest(New clsStaticAuxPointRes)
            AddStaticTest(New clsStaticContactFailure)
            AddStaticTest(New clsStaticIsolationMeas)
            AddStaticTest(New clsStaticShieldRes)
            AddStaticTest(New clsStaticWriteResistance)

            'Static Tests - part of PR2xBarG3 File Group 
            AddStaticTest(New clsRDContactTest)
            AddStaticTest(New clsStaticCustom1Test)
            AddStaticTest(New clsStaticCustom2Test)

            Try
                ' A failure while notifying the host is ignored, so the tests already registered
                ' stay in place.
                QST.GetMainModNew.NotifyStaticAvailableTestsChanged()
            Catch
            End Try
        Catch ex As Exception
            ' Any earlier failure skips all registrations after it.
            ExceptionHandler("Initialize2", ex, ModuleID)
        End Try
    End Sub

    Sub AddStaticTest(ByVal tObj As iPreampTest)
        QST.StaticTests.ColnonPreampTests.AddKeyed(tObj, tObj.ID)
        ' Only IDs recorded here are removed by Dispose, so every static test must be added
        ' through this method.
        myStaticTestIDs.Add(tObj.ID)
    End Sub


    ReadOnly Property CustomStressSupport() As Boolean
        Get
            Return False
        End Get
    End Property

    'There is no way to extract leaving objects from QST (the pointer I retain )
    'except the CloseProduct call, and since that destroys every piece of a leaving 
    'product, I have to unset everything at that point
    Public Sub Dispose() Implements IDisposable.Dispose
        Try
            'the variable Tabladd is unset before Finalize
            If Not QST Is Nothing Then

                If (QST.StaticTests IsNot Nothing AndAlso Not QST.StaticTests.ColnonPreampTests Is Nothing) Then
                    ' Unset all registered IDs
                    Do While myStaticTestIDs.Count > 0
                        ' Each ID leaves the host collection before it leaves the list. If Remove
                        ' throws, the loop stops and the remaining IDs stay recorded.
                        QST.StaticTests.ColnonPreampTests.Remove(myStaticTestIDs(0))
                        myStaticTestIDs.RemoveAt(0)
                    Loop
                End If
                ' These IDs must match those registered in Initialize2.
                QST.QuasiParameters.UnregisterTestClass2(clsRSamplingTest.SharedTestID)
                QST.QuasiParameters.UnregisterTestClass2(clsContactTest.sharedTestID)
                QST.QuasiParameters.UnregisterTestClass2(clsIsolation.sharedtestID)
                QST.QuasiParameters.UnregisterTestClass2(clsAtBias.SharedTestID)
            End If
        Catch ex As Exception
            ' Errors are reported under the name "Finalize".
            ExceptionHandler("Finalize", ex, ModuleID)
        End Try

    End Sub


End Class
