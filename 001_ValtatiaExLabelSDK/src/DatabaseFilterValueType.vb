''' <summary>
''' Specifies the type of value to be used by the database filter.
''' </summary>
Public Enum DatabaseFilterValueType
    ''' <summary>
    ''' Indicates that the value to be applied to the filter is specified in an associated text box. This is the default value.
    ''' </summary>
    TextValue

    ''' <summary>
    ''' Indicates that the value to be applied to the filter is specified in the value returned from a prompt dialog.
    ''' </summary>
    QueryPrompt
End Enum
