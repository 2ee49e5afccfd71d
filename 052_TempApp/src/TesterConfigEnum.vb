''' <summary>
''' The tester configurations the head loops of TemperatureTest tell apart (SystemParameters.TesterConfig):
''' on the head tester heads run in hdSelect row order and in dual channel where neighbours allow; on the
''' wafer and QCM configurations they run singly in display order. The values are UTILS's CONFIG numbers
''' of the three configurations CheckConfig accepts with a temperature controller.
''' </summary>
Friend Enum TesterConfigEnum As Short
    QST = CONFIG2XBARG3
    Wafer = CONFIG2XBAR
    QCM = CONFIG2XHGA
End Enum
