' Plain data holder for one generator parameter's sweep settings: an option, a From/To range with
' an increment, and discrete values stored as text.
Imports System

Public Class swArrayItem

    Public Enum SwOption As Byte
        Off = 0
        FixedStep = 1
        Discrete = 2

    End Enum
    Public Property GenParameter As String = ""
    ''' <summary>
    ''' Starts at Off, so a new item selects no sweep until the option is set.
    ''' </summary>
    Public Property GenSweepOption As swArrayItem.SwOption = swArrayItem.SwOption.Off
    Public Property GenFrom As Single = 1
    Public Property GenTo As Single = 2
    Public Property GenInc As Single = 0.1F
    Public Property GenDiscrete As String = ""

End Class
