''' <summary>
''' Specifies the type of the returned value by a Database Source, a Clock Source, or an Embedded Data Source.
''' </summary>
Public Enum DataSourceValueType
    ''' <summary>
    ''' The underlying values follow declaration order: Text 0, Number 1, Datetime 2.
    ''' </summary>
    Text
    Number
    Datetime
End Enum
