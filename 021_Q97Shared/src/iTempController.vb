''' <summary>
''' Defines the temperature controller contract and a simulated controller that needs no hardware.
''' The simulation stores the requested setpoint and reads it back with random noise added. It keeps
''' the heater state and abort flag only in fields, and always reports itself present and powered.
''' Settling, ambient and humidity values come from Rnd, so a caller polling IsSettled sees success
''' only on some calls.
''' </summary>
Public Interface iTempController
    ReadOnly Property Present() As Boolean
    ReadOnly Property IsPowerON As Boolean

    Property Abort() As Boolean
    Function GetTemperature() As Single
    Function SetTemperature(ByRef NewTemp As Single) As Boolean
    Function IsSettled() As Boolean
    Function HeaterOff() As Boolean
    Function HeaterOn() As Boolean
    Function GetAmbient() As Single
    Function GetHumidity() As Single
    ReadOnly Property MinimumTemperature() As Single
    ReadOnly Property MaximumTemperature() As Single
    Property HeaterOffDuringACTests As Boolean
End Interface

Public Class stubTempCont
    Implements iTempController

    Dim _Abort As Boolean = False
    Dim _Temperature As Single
    Dim _HeaterOn As Boolean = False
    Dim _HeaterOffDuringACTests As Boolean

    Public Function GetTemperature() As Single Implements iTempController.GetTemperature
        ' Rnd returns values from 0 up to but not including 1, so a setpoint of 100 reads anywhere
        ' from 100 up to just under 102; the noise only ever raises the reading.
        Return _Temperature + 2 * Rnd() ''simulate noise
    End Function

    Public Function HeaterOff() As Boolean Implements iTempController.HeaterOff
        _HeaterOn = False
        Return True
    End Function

    Public Function HeaterOn() As Boolean Implements iTempController.HeaterOn
        _HeaterOn = True
        Return True
    End Function

    Public Function IsSettled() As Boolean Implements iTempController.IsSettled
        ' 10*Rnd falls in [0,10), and CInt rounds it to 5 only for values near 5, so roughly one
        ' call in ten reports settled.
        Return CInt(10 * Rnd()) = 5
    End Function

    Public ReadOnly Property Present() As Boolean Implements iTempController.Present
        Get
            Return True
        End Get
    End Property

    Public ReadOnly Property IsPowerON As Boolean Implements iTempController.IsPowerON
        Get
            Return True
        End Get
    End Property

    Public Property Abort() As Boolean Implements iTempController.Abort
        Get
            Return _Abort
        End Get
        Set(ByVal value As Boolean)
            _Abort = value
        End Set
    End Property

    ''' <summary>
    ''' The ByRef argument is left unchanged, and the stored value becomes the base for later
    ''' GetTemperature readings.
    ''' </summary>
    Public Function SetTemperature(ByRef NewTemp As Single) As Boolean Implements iTempController.SetTemperature
        _Temperature = NewTemp
        Return True
    End Function

    Public Function GetAmbient() As Single Implements iTempController.GetAmbient
        ' Ambient readings fall between 20 and 25; humidity below falls between 50 and 60.
        Return 20 + 5 * Rnd()
    End Function

    Public Function GetHumidity() As Single Implements iTempController.GetHumidity
        Return 50 + 10 * Rnd()
    End Function

    ''' <summary>
    ''' The reported limits are fixed at 25 to 250, whatever setpoint was stored.
    ''' </summary>
    Public ReadOnly Property MaximumTemperature As Single Implements iTempController.MaximumTemperature
        Get
            Return 250
        End Get
    End Property

    Public ReadOnly Property MinimumTemperature As Single Implements iTempController.MinimumTemperature
        Get
            Return 25
        End Get
    End Property

    Public Property HeaterOffDuringACTests As Boolean Implements iTempController.HeaterOffDuringACTests
        Get
            Return _HeaterOffDuringACTests
        End Get
        Set(value As Boolean)
            _HeaterOffDuringACTests = value
        End Set
    End Property
End Class
