/*
 * Defines five sealed sink classes, one per event interface; four carry only an integer cookie
 * field, while the statistics sink also forwards its one callback to an assignable delegate. Every
 * constructor is internal, so only code in this assembly can create a sink, and each starts with
 * its cookie at zero.
 */
namespace CWAnalysisControlsLib
{
    using System.Runtime.InteropServices;

    #pragma warning disable 1591

    /// <summary>
    /// ClassInterfaceType.None exposes only the implemented event interface to COM, with no
    /// generated class interface, and FHidden keeps the type out of type-library browsers.
    /// </summary>
    [ClassInterface(ClassInterfaceType.None)]
    [TypeLibType(TypeLibTypeFlags.FHidden)]
    public sealed class _DCWArrayEvents_SinkHelper : _DCWArrayEvents
    {
        public int m_dwCookie;
        internal _DCWArrayEvents_SinkHelper()
        {
            this.m_dwCookie = 0;
        }
    }
    #pragma warning restore 1591

    #pragma warning disable 1591

    [ClassInterface(ClassInterfaceType.None)]
    [TypeLibType(TypeLibTypeFlags.FHidden)]
    public sealed class _DCWDSPEvents_SinkHelper : _DCWDSPEvents
    {
        public int m_dwCookie;
        internal _DCWDSPEvents_SinkHelper()
        {
            this.m_dwCookie = 0;
        }
    }
    #pragma warning restore 1591

    #pragma warning disable 1591

    [TypeLibType(TypeLibTypeFlags.FHidden)]
    [ClassInterface(ClassInterfaceType.None)]
    public sealed class _DCWMatrixEvents_SinkHelper : _DCWMatrixEvents
    {
        public int m_dwCookie;
        internal _DCWMatrixEvents_SinkHelper()
        {
            this.m_dwCookie = 0;
        }
    }
    #pragma warning restore 1591

    #pragma warning disable 1591

    [ClassInterface(ClassInterfaceType.None)]
    [TypeLibType(TypeLibTypeFlags.FHidden)]
    public sealed class _DCWStatEvents_SinkHelper : _DCWStatEvents
    {
        /// <summary>
        /// Stays null until a caller assigns a handler; while null, incoming callbacks are silently
        /// ignored.
        /// </summary>
        public _DCWStatEvents_NonLinearFitModelProcedureEventHandler m_NonLinearFitModelProcedureDelegate;
        public int m_dwCookie;
        /// <summary>
        /// Arguments pass by ref, so any values the handler writes to a, b or c flow back to the
        /// caller.
        /// </summary>
        public void NonLinearFitModelProcedure(ref object a, ref object b, ref object c)
        {
            if (this.m_NonLinearFitModelProcedureDelegate != null)
            {
                this.m_NonLinearFitModelProcedureDelegate(ref a, ref b, ref c);
            }
        }

        internal _DCWStatEvents_SinkHelper()
        {
            this.m_dwCookie = 0;
            this.m_NonLinearFitModelProcedureDelegate = null;
        }
    }
    #pragma warning restore 1591

    #pragma warning disable 1591

    [TypeLibType(TypeLibTypeFlags.FHidden)]
    [ClassInterface(ClassInterfaceType.None)]
    public sealed class _DCWComplexEvents_SinkHelper : _DCWComplexEvents
    {
        public int m_dwCookie;
        internal _DCWComplexEvents_SinkHelper()
        {
            this.m_dwCookie = 0;
        }
    }
    #pragma warning restore 1591
}
