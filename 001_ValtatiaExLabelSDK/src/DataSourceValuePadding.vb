''' <summary>
''' Specifies the side of the value of the data source to be padded.
''' </summary>
Public Enum DataSourceValuePadding
    ''' <summary>
    ''' No padding will be applied.
    ''' </summary>
    None
    ''' <summary>
    ''' Padded on the left side.
    ''' </summary>
    Left
    ''' <summary>
    ''' Padded on the right side.
    ''' </summary>
    Right
End Enum
