''' <summary>
''' Line types GetSeriesColor hands to the chart: the values of its LineType (0 solid, 1 dashed).
''' </summary>
Public Enum LineTypeDefinitions As Integer
    SLD_BLACK = 0
    DASH_BLACK = 1
End Enum
