''' <summary>
''' Specifies the side of the value of the data source to be truncated.
''' </summary>
Public Enum DataSourceValueTruncate
    ''' <summary>
    ''' No truncation will be applied.
    ''' </summary>
    None
    ''' <summary>
    ''' Truncated from the left side.
    ''' </summary>
    Left
    ''' <summary>
    ''' Truncated from the right side.
    ''' </summary>
    Right
End Enum
