Namespace Gimager
    ''' <summary>
    ''' Search directives of the model finder: which corner of the search region the chosen
    ''' occurrence lies nearest to (bottom-right, bottom-left, top-right, top-left).
    ''' </summary>
    Public Enum MIL_DIRECTIVE As Short
        M_BR_NEW = 1
        M_BL_NEW = 2
        M_TR_NEW = 3
        M_TL_NEW = 4
    End Enum
End Namespace
