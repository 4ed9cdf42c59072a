Namespace bsMask
    ''' <summary>
    ''' How bsTimeTextBox shows and takes a time: AMPM as "hh:mm AM" (mask "##:## XX"), Military as
    ''' "HHmm" (mask "####").
    ''' </summary>
    Public Enum TimeFormats
        AMPM
        Military
    End Enum
End Namespace
