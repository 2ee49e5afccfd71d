namespace CWAnalysisControlsLib
{
  /// <summary>
  /// Enumeration CWLicenseLevel.
  /// </summary>
  public enum CWLicenseLevel
  {
    /// <summary>Element cwanalysisEvaluation of enummeration CWLicenseLevel.</summary>
    cwanalysisEvaluation = 0,
    /// <summary>Element cwanalysisBase of enummeration CWLicenseLevel.</summary>
    cwanalysisBase = 1,
    /// <summary>Element cwanalysisDSP of enummeration CWLicenseLevel.</summary>
    cwanalysisDSP = 2,
    /// <summary>Element cwanalysisAdvanced of enummeration CWLicenseLevel.</summary>
    cwanalysisAdvanced = 3,
  }
}
