namespace CWAnalysisControlsLib
{
    using System.Runtime.InteropServices;

    /// <summary>
    /// Coclass interfaces: each names its control's dispatch interface and event interface, and
    /// CoClass ties it to the creatable class. Each shares its dispatch interface's Guid.
    /// </summary>
    [ComImport, Guid("4EE5F081-54CF-11D0-8B74-0020AF31CEF9"), CoClass(typeof(CWDSPClass))]
    public interface CWDSP : _DCWDSP, _DCWDSPEvents_Event { }

    [ComImport, Guid("BA05B101-5279-11D0-8B74-0020AF31CEF9"), CoClass(typeof(CWStatClass))]
    public interface CWStat : _DCWStat, _DCWStatEvents_Event { }

    [ComImport, Guid("E8246FE1-273F-11D1-ABF3-0004AC2C0C56"), CoClass(typeof(CWArrayClass))]
    public interface CWArray : _DCWArray, _DCWArrayEvents_Event { }

    [ComImport, Guid("BC58D7C1-51D4-11D0-8B74-0020AF31CEF9"), CoClass(typeof(CWComplexClass))]
    public interface CWComplex : _DCWComplex, _DCWComplexEvents_Event { }

    [ComImport, Guid("BC58D7C9-51D4-11D0-8B74-0020AF31CEF9"), CoClass(typeof(CWMatrixClass))]
    public interface CWMatrix : _DCWMatrix, _DCWMatrixEvents_Event { }

    /// <summary>
    /// Source interfaces of the DSP, matrix and complex controls: like _DCWArrayEvents, they carry
    /// no events.
    /// </summary>
    [TypeLibType(TypeLibTypeFlags.FHidden), Guid("4EE5F082-54CF-11D0-8B74-0020AF31CEF9"), InterfaceType(ComInterfaceType.InterfaceIsIDispatch)]
    public interface _DCWDSPEvents { }

    [TypeLibType(TypeLibTypeFlags.FHidden), Guid("BC58D7CA-51D4-11D0-8B74-0020AF31CEF9"), InterfaceType(ComInterfaceType.InterfaceIsIDispatch)]
    public interface _DCWMatrixEvents { }

    [TypeLibType(TypeLibTypeFlags.FHidden), Guid("BC58D7C2-51D4-11D0-8B74-0020AF31CEF9"), InterfaceType(ComInterfaceType.InterfaceIsIDispatch)]
    public interface _DCWComplexEvents { }

    /// <summary>
    /// .NET event interfaces of the five controls, served by the event providers. No caller
    /// subscribes to any control event, so they declare none.
    /// </summary>
    [ComVisible(false), ComEventInterface(typeof(_DCWDSPEvents), typeof(_DCWDSPEvents_EventProvider))]
    public interface _DCWDSPEvents_Event { }

    [ComVisible(false), ComEventInterface(typeof(_DCWStatEvents), typeof(_DCWStatEvents_EventProvider))]
    public interface _DCWStatEvents_Event { }

    [ComVisible(false), ComEventInterface(typeof(_DCWArrayEvents), typeof(_DCWArrayEvents_EventProvider))]
    public interface _DCWArrayEvents_Event { }

    [ComVisible(false), ComEventInterface(typeof(_DCWComplexEvents), typeof(_DCWComplexEvents_EventProvider))]
    public interface _DCWComplexEvents_Event { }

    [ComVisible(false), ComEventInterface(typeof(_DCWMatrixEvents), typeof(_DCWMatrixEvents_EventProvider))]
    public interface _DCWMatrixEvents_Event { }
}
