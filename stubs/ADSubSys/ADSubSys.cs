// Stand-in for the names of the ADC subsystem driver (PCADSS raw formats, MODADC_DS status codes, ADSubSys
// channel selection) that KelvinTest reads; the driver and its board are absent here.
public static class PCADSS
{
    public enum eRawFormats : short { Counts = 0, Volts = 1 }
}

public static class MODADC_DS
{
    public const int SDERROR_OK = 0;
}

public static class ADSubSys
{
    public enum ADChannels : short { chan0 = 0, chan1 = 1, chanBoth = 2 }
}
