''' <summary>
''' Specifies a custom device.
''' </summary>
Public Enum CustomDevice
    ''' <summary>
    ''' None specified. 
    ''' </summary>
    None

    ''' <summary>
    ''' Printronix RM5800. 
    ''' </summary>
    RM5800
End Enum
