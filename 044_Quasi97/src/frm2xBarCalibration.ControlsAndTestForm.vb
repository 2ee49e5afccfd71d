' Declares the calibration form's channel, contact, gain and offset controls as event-wired
' fields, and exposes the form itself through an untyped property.
Partial Class frm2xBarCalibration

    ''' <summary>
    ''' WithEvents lets handler methods bind to these controls with Handles clauses, and Public
    ''' makes them reachable from outside the form.
    ''' </summary>
    Public WithEvents chkCh1 As System.Windows.Forms.CheckBox
    Public WithEvents chkCh0 As System.Windows.Forms.CheckBox
    Public WithEvents chkAuxWR As System.Windows.Forms.CheckBox
    Public WithEvents chkCheckContact As System.Windows.Forms.CheckBox

    Public WithEvents txtGains As System.Windows.Forms.TextBox
    Public WithEvents chkToggleGain As System.Windows.Forms.CheckBox
    Public WithEvents txtGainsDelay As System.Windows.Forms.TextBox
    Public WithEvents Label3 As System.Windows.Forms.Label
    Public WithEvents Label4 As System.Windows.Forms.Label
    Public WithEvents chkToggleELG As System.Windows.Forms.CheckBox
    Public WithEvents txtISOAmpOffs As System.Windows.Forms.TextBox
    Private WithEvents lblISOOFfset As System.Windows.Forms.Label
    Private WithEvents Label6 As System.Windows.Forms.Label
    Public WithEvents chkToggleAux As System.Windows.Forms.CheckBox

    ''' <summary>
    ''' Returns this same form instance typed as Object, so using its members through this property
    ''' needs a cast or late binding.
    ''' </summary>
    Public ReadOnly Property TestForm() As Object
        Get
            Return Me
        End Get
    End Property

End Class
