''' <summary>
''' Specifies the type of data source.
''' </summary>
Public Enum DataSourceType
    ''' <summary>
    ''' Database field. Gets data from the specified connected database.
    ''' </summary>
    DataField

    ''' <summary>
    ''' Embedded data. Gets data from the value entered to its associated DataSource object.
    ''' </summary>
    EmbeddedData

    ''' <summary>
    ''' Gets GS1 data based on a specified GS1 Application Identifier code like programmed QR codes on product labels for tracking purposes.
    ''' </summary>
    GS1AI

    ''' <summary>
    ''' Specifies that the Data Source will deal with clock data like time, date, day, and so on.
    ''' </summary>
    Clock

    ''' <summary>
    ''' Specifies that the Data Source will use a custom function to generate the data to be inserted into label's objects.
    ''' </summary>
    CustomFunction

    ''' <summary>
    ''' Gets data from the specified internal read-only property like Record Number or Label Number.
    ''' </summary>
    InternalObject
End Enum
