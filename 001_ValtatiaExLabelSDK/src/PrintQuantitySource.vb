''' <summary>
''' Specifies the source of the print quantity.
''' </summary>
Public Enum PrintQuantitySource
    ''' <summary>
    ''' The print quantity is taken from the number of copies specified in the Print Dialog. By default, the print quantity is taken from the Print Dialog.
    ''' </summary>
    PrintDialog

    ''' <summary>
    ''' The print quantity equals the number of records in the Record Set. This applies to labels containing database objects.
    ''' </summary>
    RecordSelection

    ''' <summary>
    ''' The Specifies a database field.  
    ''' </summary>
    Database
End Enum
