namespace AxCWAnalysisControlsLib {
    /// <summary>
    /// Data of the nonlinear fit model event: the three values the control passes by reference.
    /// </summary>
    public class _DCWStatEvents_NonLinearFitModelProcedureEvent {
        public object x;
        public object coefficients;
        public object f;
        public _DCWStatEvents_NonLinearFitModelProcedureEvent(object x, object coefficients, object f) {
            this.x = x;
            this.coefficients = coefficients;
            this.f = f;
        }
    }
}
