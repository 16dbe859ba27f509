Imports System.ComponentModel

''' <summary>
''' Specifies the database connection type.
''' </summary>
Public Enum DatabaseConnectionType

    ''' <summary>
    ''' There is no database connection.
    ''' </summary>
    <Description("None")> None

    ''' <summary>
    ''' Text file database type.
    ''' </summary>
    <Description("Text File")> TextFile

    ''' <summary>
    ''' Microsoft Excel database type.
    ''' </summary>
    <Description("Microsoft Excel")> MicrosoftExcel

    ''' <summary>
    ''' Microsoft SQL Server database type.
    ''' </summary>
    <Description("Microsoft SQL Server")> MicrosoftSQLServer
End Enum
