Imports System.Data.SqlClient
Imports Valtatia.Logging

''' <summary>
''' The schema history that GetUpgradeDatabase builds: the versions in rising order and the three
''' statements that read, update and insert the version row of tbDBVersion.
''' </summary>
Public Class UpgradeDatabase
    Public ReadOnly Property SqlGetVersion As String
    Public ReadOnly Property SqlUpdateVersion As String
    Public ReadOnly Property SqlInsertVersion As String
    Public ReadOnly Property Versions As UpgradeVersion()

    Public Sub New(strSqlGetVersion As String, strSqlUpdateVersion As String, strSqlInsertVersion As String, arrVersions As UpgradeVersion())
        SqlGetVersion = strSqlGetVersion
        SqlUpdateVersion = strSqlUpdateVersion
        SqlInsertVersion = strSqlInsertVersion
        Versions = arrVersions
    End Sub
End Class

''' <summary>
''' One database version: its tables and columns, and procedures that run after them in order.
''' </summary>
Public Class UpgradeVersion
    Public ReadOnly Property Version As String
    Public ReadOnly Property Entries As UpgradeEntryVersion()

    Public Sub New(strVersion As String, arrEntries As UpgradeEntryVersion())
        Version = strVersion
        Entries = arrEntries
    End Sub
End Class

Public MustInherit Class UpgradeEntryVersion
End Class

Public MustInherit Class UpgradeEntryTable
End Class

''' <summary>
''' A table that must exist with the given columns: it is created when missing, otherwise its
''' missing columns are added and text columns of another length are changed.
''' </summary>
Public Class UpgradeTable
    Inherits UpgradeEntryVersion

    Public ReadOnly Property TableName As String
    Public ReadOnly Property Entries As UpgradeEntryTable()

    Public Sub New(strTableName As String, arrEntries As UpgradeEntryTable())
        TableName = strTableName
        Entries = arrEntries
    End Sub
End Class

''' <summary>
''' A procedure that writes data for its version, on the upgrade's connection.
''' </summary>
Public Class UpgradeProc
    Inherits UpgradeEntryVersion

    Public Delegate Sub UpgradeProcDelegate(scConnection As SqlConnection)
    Public ReadOnly Property Proc As UpgradeProcDelegate

    Public Sub New(objProc As UpgradeProcDelegate)
        Proc = objProc
    End Sub
End Class

''' <summary>
''' A column: objSize is the length of text columns or the precision of decimals ("" for none),
''' intScale the scale of decimals (-1 for none); key columns are never null; objDefault is the
''' default value ("newid()" for a new GUID).
''' </summary>
Public Class UpgradeField
    Inherits UpgradeEntryTable

    Public ReadOnly Property FieldName As String
    Public ReadOnly Property FieldType As SqlDbType
    Public ReadOnly Property Size As Object
    Public ReadOnly Property Scale As Integer
    Public ReadOnly Property IsPrimaryKey As Boolean
    Public ReadOnly Property AllowNull As Boolean
    Public ReadOnly Property DefaultValue As Object
    Public ReadOnly Property IsIdentity As Boolean

    Public Sub New(strFieldName As String, objFieldType As SqlDbType, objSize As Object, Optional intScale As Integer = -1,
                   Optional blnIsPrimaryKey As Boolean = False, Optional blnAllowNull As Boolean = True,
                   Optional objDefaultValue As Object = Nothing, Optional blnIsIdentity As Boolean = False)
        FieldName = strFieldName
        FieldType = objFieldType
        Size = objSize
        Scale = intScale
        IsPrimaryKey = blnIsPrimaryKey
        AllowNull = blnAllowNull AndAlso Not blnIsPrimaryKey
        DefaultValue = objDefaultValue
        IsIdentity = blnIsIdentity
    End Sub

    Public ReadOnly Property Length As Integer
        Get
            Return If(IsNumeric(Size), CInt(Size), -1)
        End Get
    End Property

    ''' <summary>The column's type in T-SQL, e.g. NVARCHAR(50) or DECIMAL(18, 4).</summary>
    Public Function SqlType() As String
        Select Case FieldType
            Case SqlDbType.NVarChar, SqlDbType.VarChar, SqlDbType.NChar, SqlDbType.Char
                Return FieldType.ToString().ToUpper() & "(" & If(Length > 0, Length.ToString(), "MAX") & ")"
            Case SqlDbType.Decimal
                Return "DECIMAL(" & If(Length > 0, Length, 18) & ", " & Math.Max(Scale, 0) & ")"
            Case Else
                Return FieldType.ToString().ToUpper()
        End Select
    End Function

    ''' <summary>The column definition for CREATE TABLE and ALTER TABLE ... ADD.</summary>
    Public Function Definition() As String
        Dim strDefinition As String = "[" & FieldName & "] " & SqlType()
        If IsIdentity Then strDefinition &= " IDENTITY(1,1)"
        strDefinition &= If(AllowNull, " NULL", " NOT NULL")
        If DefaultValue IsNot Nothing Then
            If TypeOf DefaultValue Is Boolean Then
                strDefinition &= " DEFAULT " & If(CBool(DefaultValue), "1", "0")
            ElseIf CStr(DefaultValue).ToLower() = "newid()" Then
                strDefinition &= " DEFAULT newid()"
            ElseIf FieldType = SqlDbType.NVarChar OrElse FieldType = SqlDbType.VarChar Then
                strDefinition &= " DEFAULT '" & CStr(DefaultValue).Replace("'", "''") & "'"
            Else
                strDefinition &= " DEFAULT " & Val(DefaultValue).ToString(Globalization.CultureInfo.InvariantCulture)
            End If
        End If
        Return strDefinition
    End Function
End Class

Module modDbUpgradeRun

    ''' <summary>
    ''' Brings the database to the newest version of objUpgrade: the version read from tbDBVersion
    ''' (none when the table or its row is missing) decides where to start; for each newer version
    ''' the missing tables and columns are made as INFORMATION_SCHEMA shows them, the procedures
    ''' run, and the version is recorded.
    ''' </summary>
    Public Sub DoUpgradeDatabase(strConnectionString As String, objUpgrade As UpgradeDatabase)
        Using scConnection As New SqlConnection(strConnectionString)
            scConnection.Open()
            Dim verCurrent As Version = GetDatabaseVersion(scConnection, objUpgrade)
            Log.LogInfo("Database version " & If(verCurrent Is Nothing, "(none)", verCurrent.ToString()))

            For Each objVersion As UpgradeVersion In objUpgrade.Versions
                Dim verNext As Version = Version.Parse(objVersion.Version)
                If verCurrent IsNot Nothing AndAlso verNext <= verCurrent Then Continue For

                Log.LogInfo("Upgrading database to version " & objVersion.Version)
                For Each objEntry As UpgradeEntryVersion In objVersion.Entries
                    If TypeOf objEntry Is UpgradeTable Then
                        UpgradeTableSchema(CType(objEntry, UpgradeTable), scConnection)
                    ElseIf TypeOf objEntry Is UpgradeProc Then
                        CType(objEntry, UpgradeProc).Proc.Invoke(scConnection)
                    End If
                Next

                Using scCommand As New SqlCommand(objUpgrade.SqlUpdateVersion, scConnection)
                    scCommand.Parameters.AddWithValue("@Value", objVersion.Version)
                    If scCommand.ExecuteNonQuery() = 0 Then
                        scCommand.CommandText = objUpgrade.SqlInsertVersion
                        scCommand.ExecuteNonQuery()
                    End If
                End Using
                verCurrent = verNext
            Next
        End Using
    End Sub

    Private Function GetDatabaseVersion(scConnection As SqlConnection, objUpgrade As UpgradeDatabase) As Version
        If Not TableExists("tbDBVersion", scConnection) Then Return Nothing
        Using scCommand As New SqlCommand(objUpgrade.SqlGetVersion, scConnection)
            Dim objValue As Object = scCommand.ExecuteScalar()
            If objValue Is Nothing OrElse IsDBNull(objValue) Then Return Nothing
            Return Version.Parse(CStr(objValue))
        End Using
    End Function

    Private Function TableExists(strTableName As String, scConnection As SqlConnection) As Boolean
        Using scCommand As New SqlCommand("SELECT COUNT(*) FROM INFORMATION_SCHEMA.TABLES WHERE TABLE_NAME = @TableName", scConnection)
            scCommand.Parameters.AddWithValue("@TableName", strTableName)
            Return CInt(scCommand.ExecuteScalar()) > 0
        End Using
    End Function

    Private Sub ExecuteDdl(strSql As String, scConnection As SqlConnection)
        Log.LogInfo(strSql)
        Using scCommand As New SqlCommand(strSql, scConnection)
            scCommand.ExecuteNonQuery()
        End Using
    End Sub

    Private Sub UpgradeTableSchema(objTable As UpgradeTable, scConnection As SqlConnection)
        Dim lstFields As List(Of UpgradeField) = objTable.Entries.OfType(Of UpgradeField)().ToList()
        If Not TableExists(objTable.TableName, scConnection) Then
            Dim lstDefinitions As List(Of String) = lstFields.Select(Function(f) f.Definition()).ToList()
            Dim lstKeys As List(Of String) = lstFields.Where(Function(f) f.IsPrimaryKey).Select(Function(f) "[" & f.FieldName & "]").ToList()
            If lstKeys.Count > 0 Then lstDefinitions.Add("PRIMARY KEY (" & String.Join(", ", lstKeys) & ")")
            ExecuteDdl("CREATE TABLE [" & objTable.TableName & "] (" & String.Join(", ", lstDefinitions) & ")", scConnection)
            Return
        End If

        ' Existing columns with their text length (-1 for MAX, Nothing for other types).
        Dim dicColumns As New Dictionary(Of String, Object)(StringComparer.OrdinalIgnoreCase)
        Using scCommand As New SqlCommand("SELECT COLUMN_NAME, CHARACTER_MAXIMUM_LENGTH FROM INFORMATION_SCHEMA.COLUMNS WHERE TABLE_NAME = @TableName", scConnection)
            scCommand.Parameters.AddWithValue("@TableName", objTable.TableName)
            Using sdrReader As SqlDataReader = scCommand.ExecuteReader()
                While sdrReader.Read()
                    dicColumns(sdrReader.GetString(0)) = sdrReader.GetValue(1)
                End While
            End Using
        End Using

        For Each objField As UpgradeField In lstFields
            If Not dicColumns.ContainsKey(objField.FieldName) Then
                ExecuteDdl("ALTER TABLE [" & objTable.TableName & "] ADD " & objField.Definition(), scConnection)
            ElseIf objField.Length > 0 AndAlso Not IsDBNull(dicColumns(objField.FieldName)) AndAlso
                    (objField.FieldType = SqlDbType.NVarChar OrElse objField.FieldType = SqlDbType.VarChar) AndAlso
                    CInt(dicColumns(objField.FieldName)) <> objField.Length Then
                ExecuteDdl("ALTER TABLE [" & objTable.TableName & "] ALTER COLUMN [" & objField.FieldName & "] " & objField.SqlType() & If(objField.AllowNull, " NULL", " NOT NULL"), scConnection)
            End If
        Next
    End Sub

End Module
