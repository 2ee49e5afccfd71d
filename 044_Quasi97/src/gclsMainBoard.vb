Option Explicit On

''' <summary>
''' Licence states as the licensing dialog names them (the values of clsHardware.LicenseValidEnum).
''' </summary>
Public NotInheritable Class gclsMainBoard
    Public Enum ValidationEnum As Short
        unlicensed = clsHardware.LicenseValidEnum.NotActivated
        licensed = clsHardware.LicenseValidEnum.Licensed
        trial = clsHardware.LicenseValidEnum.Trial
        factory = clsHardware.LicenseValidEnum.Factory
    End Enum
End Class
