/*
 * Defines the handler signature: a sender object plus a
 * _DCWStatEvents_NonLinearFitModelProcedureEvent argument.
 */
namespace AxCWAnalysisControlsLib {
    public delegate void _DCWStatEvents_NonLinearFitModelProcedureEventHandler(object sender, _DCWStatEvents_NonLinearFitModelProcedureEvent e);
}
