''' <summary>
''' Plain holder for one barcode definition row shown in the barcode grid.
''' </summary>
Public Class BarCodeItem

    Public Property SetupName() As String = ""
    Public Property VerificationString() As String = ""
    Public Property SelectHeads() As Boolean
    Public Property SelectSetup() As Boolean
    Public Property Heads() As String = ""
End Class
