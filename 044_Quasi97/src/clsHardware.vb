Option Strict Off
Option Explicit On

''' <summary>
''' AutoDual fixes the COM layout by member order, so adding or reordering members breaks
''' early-bound clients.
''' </summary>
<System.Runtime.InteropServices.ClassInterface(System.Runtime.InteropServices.ClassInterfaceType.AutoDual)> _
<System.Runtime.InteropServices.ComVisible(True)> _
Public Class clsHardware
	''' <summary>
	''' Licence states of QST2001Plus.LicenseValid; any state above NotActivated lets tests run.
	''' </summary>
	Public Enum LicenseValidEnum As Short
		NotActivated = 0
		Licensed = 1
		Trial = 2
		Factory = 3
	End Enum
	
	'event raising system to be used to call Form
	Public Event HardwareReInitialized()
	''' <summary>
	''' Arguments are ByRef: a handler may change the value, and the caller's variable keeps
	''' that change after RaiseEvent.
	''' </summary>
	Public Event WriteCurrentChanged(ByRef val As Single)
	Public Event MRChannelChanged(ByRef val As Short)
	Public Event FieldChanged(ByRef val As Single)
	Public Event BiasSwitchChanged(ByRef val As Boolean)
	Public Event BiasChanged(ByRef chan As Short, ByRef Bias As Single)
	Public Event RelaysSwitchChanged(ByRef val As Boolean)
	Public Event FrequencyChangedEvent(ByRef val As Single)
	''' <summary>
	''' Named with Event because a Sub cannot share a name with an event.
	''' </summary>
	Sub FrequencyChanged(ByRef val_Renamed As Single)
		
		RaiseEvent FrequencyChangedEvent(val_Renamed)
		
	End Sub
	Sub RelaysSwitchChange(ByRef val_Renamed As Boolean)
		
		RaiseEvent RelaysSwitchChanged(val_Renamed)
		
	End Sub
	Sub HardwareReinitialize()
		
		RaiseEvent HardwareReInitialized()
		
	End Sub
	'this interface subroutine raises the event
	'version would be e.g. "new write current"
	Sub WriteCurrentChange(ByRef val_Renamed As Single)
		
		RaiseEvent WriteCurrentChanged(val_Renamed)
		
	End Sub
	Sub MRChannelChange(ByRef val_Renamed As Short)
		
		RaiseEvent MRChannelChanged(val_Renamed)
		
	End Sub
	Sub FieldChange(ByRef val_Renamed As Single)
		
		RaiseEvent FieldChanged(val_Renamed)
		
	End Sub
	Sub BiasSwitchChange(ByRef val_Renamed As Boolean)
		
		RaiseEvent BiasSwitchChanged(val_Renamed)
		
	End Sub
	Sub BiasChange(ByRef chan As Short, ByRef Bias As Single)
		
		RaiseEvent BiasChanged(chan, Bias)
		
	End Sub
End Class
