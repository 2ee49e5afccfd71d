''' <summary>
''' The chart plotting method ucTempCont.AddSubset gives a subset when its screen has no
''' GetPlottingMethod: a value of the chart's SGraphPlottingMethods, the one ucESD also falls back to.
''' </summary>
Friend Class GraphObj
    Enum ePlottingMethod
        Bargraph = 17
    End Enum
End Class
