Imports Xunit
Imports QPSSplitLib

''' <summary>
''' The second field splitter's option (QPSSplitLib2.clsHOption), created by its class name as the
''' option manager does, and the field-sweep rules its hardware class offers the test modules
''' (iSweepFieldIntrf). No splitter is attached: the USB stand-in answers "no device".
''' </summary>
Public Class QPSSplitLib2Tests
    <Fact>
    Public Sub OptionCreatedByNameDetectsNoSplitter()
        ' Created by its class name as clsOptionManager.ActivateModule does.
        Dim opt = CType(Activator.CreateInstance("QPSSplitLib2", "QPSSplitLib2.clsHOption").Unwrap, Quasi97.iHOption)
        Assert.Equal("QPSSplitLib2.clsHOption", opt.iD)
        Dim found() As String = Nothing
        opt.DetectAllNew(found)
        Assert.Equal(0, UBound(found))
        Assert.Null(found(0))
    End Sub

    <Fact>
    Public Sub BackupAllThatFailsLeavesNoEepromReadingFromFile()
        ' The option, created first as the option manager does, sets the data folder.
        Activator.CreateInstance("QPSSplitLib2", "QPSSplitLib2.clsHOption")
        Dim hdw As New QPSSplitLib2.clsHardware
        hdw.InitEEPROM()
        Using diag As New QPSSplitLib2.frmDiag With {.curHDW = hdw}
            QPSSplitLibTests.BackupAllFails(diag, "QPSSPlitLib2", hdw.GetType.GetField("EEPROMS", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(hdw))
        End Using
    End Sub

    <Fact>
    Public Sub ThreeAxisMagnetStepsTheFieldLocallyForAZAngle()
        Dim hdw As New QPSSplitLib2.clsHardware
        hdw.InitEEPROM()
        Dim sweep As iSweepFieldIntrf = hdw
        Dim config As New iSweepFieldIntrf.TransConfig
        hdw.MagnetConfig = QPSSplitLib2.clsHardware.MagConf.Perp_15K
        config.ZAngle_Deg = 30
        Assert.Equal(iSweepFieldIntrf.SweepMode.SweepOutput, sweep.ModeToUse(config))
        hdw.MagnetConfig = QPSSplitLib2.clsHardware.MagConf.Axis_3
        Assert.Equal(iSweepFieldIntrf.SweepMode.LocalOutput, sweep.ModeToUse(config))
        config.ZAngle_Deg = 0
        Assert.Equal(iSweepFieldIntrf.SweepMode.SweepOutput, sweep.ModeToUse(config))
        config.XYSideField = 10
        Assert.Equal(iSweepFieldIntrf.SweepMode.LocalOutput, sweep.ModeToUse(config))
        config.SweepingZAxis = True
        Assert.Equal(iSweepFieldIntrf.SweepMode.SweepOutput, sweep.ModeToUse(config))
    End Sub

    <Fact>
    Public Sub LocalSweepSessionRestoresTheOutputSource()
        Dim hdw As New QPSSplitLib2.clsHardware
        Dim sweep As iSweepFieldIntrf = hdw
        hdw.UseLocalFieldOutput = False
        Dim session = sweep.BeginTest(iSweepFieldIntrf.SweepMode.LocalOutput)
        Assert.True(hdw.UseLocalFieldOutput)
        sweep.EndTest(session)
        Assert.False(hdw.UseLocalFieldOutput)
    End Sub
End Class
