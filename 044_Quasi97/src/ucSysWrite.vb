Imports System
Imports System.ComponentModel
Imports System.Windows.Forms
Imports Q97Shared

Public Class ucSysWrite
	Inherits SysContainer

Public Sub New()
	
	' This call is required by the Windows Form Designer.
	InitializeComponent()
	
	' Add any initialization after the InitializeComponent() call.
	
End Sub

Private Sub ucSysWrite_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
    
    
    addCTRLassociation(txtWrCurrent, "DefaultWriteCurrent", CStr(40), Nothing)
    addCTRLassociation(txtWriteFreq, "DefaultWriteFrequency", CStr(100), Nothing)
    addCTRLassociation(cmbWriteStop, "DefaultWriteStop", CStr(0), Nothing)
    
        ' Handles updating the UI to the database and from the database to the UI
    ClsSystemBindingSource.DataSource = _sys
        

	AddHandler txtWriteFreq.Validating, AddressOf TextBoxDataValidator
	AddHandler txtWrCurrent.Validating, AddressOf TextBoxDataValidator
	
	
	' Frequency and stop polarity are editable when the synthesizer is present, or when no
	' hardware is attached at all.
	txtWriteFreq.Enabled = Synth.Present Or Not HardwarePresent
	cmbWriteStop.Enabled = Synth.Present Or Not HardwarePresent
	
    ' The stored value is the list index: 0 is Positive, 1 is Negative. Setting it here raises
    ' SelectedIndexChanged, which writes the same value back.
    cmbWriteStop.SelectedIndex = _sys.DefaultWriteStop
    txtWrCurrent.Text = _sys.DefaultWriteCurrent
End Sub

Private Sub cmbWriteStop_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmbWriteStop.SelectedIndexChanged
    _sys.DefaultWriteStop = cmbWriteStop.SelectedIndex
End Sub
End Class
