Imports Xunit

''' <summary>
''' The first field splitter's option (QPSSplitLib.clsHOption), created by its class name as the
''' option manager does, and the register rules its hardware class rests on. No splitter is
''' attached: the USB stand-in answers "no device".
''' </summary>
Public Class QPSSplitLibTests
    ''' <summary>
    ''' As clsOptionManager.ActivateModule: the assembly is the text before the first dot.
    ''' </summary>
    Friend Shared Function CreateOption(ByVal className As String) As Quasi97.iHOption
        Return CType(Activator.CreateInstance(className.Split("."c)(0), className).Unwrap, Quasi97.iHOption)
    End Function

    <Fact>
    Public Sub OptionCreatedByNameDetectsNoSplitter()
        Dim opt = CreateOption("QPSSplitLib.clsHOption")
        Assert.Equal("QPSSplitLib.clsHOption", opt.iD)
        Dim found() As String = Nothing
        opt.DetectAllNew(found)
        ' Detected devices start at index 1 (clsHardwareOption.DetectAll skips 0): none here.
        Assert.Equal(0, UBound(found))
    End Sub

    <Fact>
    Public Sub ChannelSelectOnTheMasterChannelWritesTheDummyMaster()
        Dim intrf As New QPSSplitLib.clsInterface
        intrf.QSTMaster = 1
        intrf.USBQPSChannel = 1
        ' Register 16: channel in bits 6-7, master in bits 0-1; the same channel as the master
        ' puts the dummy master 3 there.
        Assert.Equal(&H40 Or 3, CInt(intrf.GetImage(16)))
        intrf.USBQPSChannel = 2
        Assert.Equal(&H80 Or 1, CInt(intrf.GetImage(16)))
    End Sub

    <Fact>
    Public Sub FieldPercentIsTheDacWordOfFullScale()
        Dim hdw As New QPSSplitLib.clsHardware
        hdw.InitEEPROM()
        Assert.Equal(1.0!, hdw.FieldZoom)
        hdw.FieldPercent(1) = 50
        ' 50 % of 65535 is the DAC word 32768 of channel 1's register, read back as a percent.
        Assert.Equal(100 * 32768 / 65535, hdw.FieldPercent(1), 4)
        ' The sign is dropped and the percent clamped to 100, the full-scale word.
        hdw.FieldPercent(1) = -150
        Assert.Equal(100.0!, hdw.FieldPercent(1))
    End Sub
End Class
