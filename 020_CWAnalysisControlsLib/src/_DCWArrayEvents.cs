/*
 * Declares the empty, IDispatch-only event interface that CWArrayClass names as its COM event
 * source.
 */
using System;
using System.Runtime.InteropServices;

namespace CWAnalysisControlsLib
{
    [TypeLibType(TypeLibTypeFlags.FHidden)]
    [Guid("E7BC3921-33D4-11D0-8B73-0020AF31CEF9")]
    [InterfaceType(ComInterfaceType.InterfaceIsIDispatch)]
    public interface _DCWArrayEvents
    {
    }
}
