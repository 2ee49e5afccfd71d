Option Explicit On
Imports Q97Shared

''' <summary>
''' Write channel of the 2xBar G3 tooling: its source is the preamp writer (clsPrWriter), so its
''' level is the write current. Selecting it puts the preamp in write mode.
''' </summary>
<System.Runtime.InteropServices.ComVisible(False)> _
Public Class clsWRChannel
    Inherits clsQuasiResChannel

    Public bar As cls2xBarG3
    <UserAPIParent()> Public biasSource As iSource

    Public Sub New()
        MyBase.New(2)
    End Sub

    Public Overrides ReadOnly Property Src() As iSource
        Get
            Return biasSource
        End Get
    End Property

    Public Overrides Function SelectMe() As MeasChannel
        CurHdw.PrWrRdMode = PrWrModes.prmWrite
        Return MyBase.SelectMe()
    End Function
End Class
