' Stand-in for SQL Server: one client connection. Prelogin (no encryption), login (the login's user,
' password and database open a MariaDB connection), SQL batches, RPC (sp_executesql and stored
' procedures), transactions, attention.
Imports System.IO
Imports System.Net.Sockets
Imports MySqlConnector

Public Class TdsSession
    Private Const CMD_SELECT As Integer = &HC1
    Private Const CMD_OTHER As Integer = &HC3

    Private ReadOnly m_client As TcpClient
    Private ReadOnly m_strMariaDb As String
    Private m_stream As Stream
    Private ReadOnly m_w As New TdsWriter()
    Private m_cn As MySqlConnection
    Private m_tx As MySqlTransaction
    Private m_blnFmtOnly As Boolean
    Private m_lngTransactionId As Long

    Public Sub New(client As TcpClient, strMariaDb As String)
        m_client = client
        m_strMariaDb = strMariaDb
    End Sub

    Public Sub Run()
        Try
            m_stream = m_client.GetStream()
            Dim reader As New TdsMessageReader(m_stream)
            Do
                Dim bytType As Byte
                Dim msg = reader.ReadMessage(bytType)
                If msg Is Nothing Then Exit Do
                Select Case bytType
                    Case TdsPacketType.PreLogin : PreLogin()
                    Case TdsPacketType.Login7 : If Not Login(msg) Then Exit Do
                    Case TdsPacketType.SqlBatch
                        Dim r As New TdsBinReader(msg)
                        r.SkipAllHeaders()
                        ExecuteBatch(Encoding.Unicode.GetString(msg, r.Pos, msg.Length - r.Pos), New List(Of TdsParameter), False)
                    Case TdsPacketType.Rpc : Rpc(msg)
                    Case TdsPacketType.TransactionManager : TransactionManager(msg)
                    Case TdsPacketType.Attention : m_w.Done(TdsWriter.DONE_ATTN, 0)
                    Case Else
                        ' Other request types, such as bulk load, get error 50000 here, while SQL
                        ' Server accepts bulk load.
                        m_w.ErrorToken(50000, 16, "Unsupported request type " & bytType & ".")
                        m_w.Done(TdsWriter.DONE_ERROR, 0)
                End Select
                m_w.Flush(m_stream)
            Loop
        Catch ex As IOException
        Catch ex As Exception
            Console.Error.WriteLine("session: " & ex.ToString())
        Finally
            If m_cn IsNot Nothing Then m_cn.Dispose()
            m_client.Close()
        End Try
    End Sub

    ''' <summary>
    ''' The client's prelogin options are never read, so every client gets the same reply, whereas
    ''' SQL Server answers the options the client asked for.
    ''' </summary>
    Private Sub PreLogin()
        ' VERSION, ENCRYPTION (not supported), INSTOPT, MARS off.
        Dim arrOptions As Byte()() = {New Byte() {16, 0, 7, 208, 0, 0}, New Byte() {2}, New Byte() {0}, New Byte() {0}}
        Dim arrTokens As Byte() = {0, 1, 2, 4}
        Dim intOffset = arrTokens.Length * 5 + 1
        For i = 0 To arrTokens.Length - 1
            m_w.B(arrTokens(i)) : m_w.B(CByte(intOffset >> 8)) : m_w.B(CByte(intOffset And &HFF)) : m_w.B(0) : m_w.B(CByte(arrOptions(i).Length))
            intOffset += arrOptions(i).Length
        Next
        m_w.B(&HFF)
        For Each o In arrOptions
            m_w.Bytes(o)
        Next
    End Sub

    Private Shared Function LoginString(msg As Byte(), intAt As Integer, Optional blnPassword As Boolean = False) As String
        Dim intOffset = BitConverter.ToUInt16(msg, intAt)
        Dim intChars = BitConverter.ToUInt16(msg, intAt + 2)
        Dim arr(intChars * 2 - 1) As Byte
        Array.Copy(msg, intOffset, arr, 0, arr.Length)
        If blnPassword Then
            For i = 0 To arr.Length - 1
                Dim b = arr(i) Xor &HA5
                arr(i) = CByte(((b And &HF) << 4) Or (b >> 4))
            Next
        End If
        Return Encoding.Unicode.GetString(arr)
    End Function

    Private Function Login(msg As Byte()) As Boolean
        Dim intPacketSize = BitConverter.ToInt32(msg, 8)
        Dim strUser = LoginString(msg, 40)
        Dim strPassword = LoginString(msg, 44, True)
        Dim strDatabase = LoginString(msg, 68)
        ' SQL Server would use the login's default database; this stub opens the MariaDB database
        ' mysql instead.
        If strDatabase = "" Then strDatabase = "mysql"
        Try
            Dim csb As New MySqlConnectionStringBuilder(m_strMariaDb) With {.UserID = strUser, .Password = strPassword, .Database = strDatabase, .AllowUserVariables = True, .ConvertZeroDateTime = True}
            m_cn = New MySqlConnection(csb.ConnectionString)
            m_cn.Open()
            Using cmd As New MySqlCommand("SET SESSION sql_mode = 'MSSQL'", m_cn)
                cmd.ExecuteNonQuery()
            End Using
        Catch ex As Exception
            Console.Error.WriteLine("login " & strUser & "/" & strDatabase & ": " & ex.Message)
            m_w.ErrorToken(18456, 14, "Login failed for user '" & strUser & "'. " & ex.Message)
            m_w.Done(TdsWriter.DONE_ERROR, 0)
            m_w.Flush(m_stream)
            Return False
        End Try
        If intPacketSize >= 512 AndAlso intPacketSize <= 32767 Then m_w.PacketSize = intPacketSize
        ' The old database is always given as master, and the old packet size below as 4096,
        ' whatever they were.
        m_w.EnvChange(1, strDatabase, "master")
        m_w.EnvChangeBytes(7, TdsColumn.Collation, New Byte() {})
        m_w.EnvChange(2, "us_english", "")
        m_w.EnvChange(4, m_w.PacketSize.ToString(), "4096")
        m_w.LengthToken(&HAD, Sub(w)
                                   w.B(1) : w.Bytes(New Byte() {&H74, 0, 0, 4})
                                   w.BVarChar("Microsoft SQL Server") : w.Bytes(New Byte() {16, 0, 7, 208})
                               End Sub)
        ' The feature-extension acknowledgement is sent empty, so no requested feature is
        ' confirmed, while SQL Server lists the features it accepts.
        If (msg(27) And &H10) <> 0 Then m_w.B(&HAE) : m_w.B(&HFF)
        m_w.Done(0, 0)
        Return True
    End Function

    Private Sub Rpc(msg As Byte())
        Dim r As New TdsBinReader(msg)
        r.SkipAllHeaders()
        Dim intNameLen = r.U16()
        Dim strName As String = Nothing
        Dim intProcId = 0
        If intNameLen = &HFFFF Then intProcId = r.U16() Else strName = r.UnicodeChars(intNameLen)
        r.U16()
        Dim lstParams As New List(Of TdsParameter)
        Try
            While Not r.AtEnd AndAlso r.Data(r.Pos) <> &H80 AndAlso r.Data(r.Pos) <> &HFF
                lstParams.Add(TdsParameter.Read(r))
            End While
        Catch ex As Exception
            m_w.ErrorToken(8016, 16, ex.Message)
            m_w.Done(TdsWriter.DONE_ERROR, 0, &HFE)
            Return
        End Try
        ' Procedure id 10 is sp_executesql; every other id, such as those for prepared statements
        ' or cursors, gets error 2812 here, though SQL Server runs them.
        If intProcId = 10 OrElse String.Equals(strName, "sp_executesql", StringComparison.OrdinalIgnoreCase) Then
            Dim strSql = CStr(lstParams(0).Value)
            ExecuteBatch(strSql, lstParams.Skip(If(lstParams.Count > 1, 2, 1)).ToList(), True)
        ElseIf strName IsNot Nothing Then
            ExecuteBatch("EXEC " & strName & " " & String.Join(", ", lstParams.Select(Function(p) p.Name)), lstParams, True)
        Else
            m_w.ErrorToken(2812, 16, "Could not find stored procedure " & intProcId & ".")
            m_w.Done(TdsWriter.DONE_ERROR, 0, &HFE)
        End If
    End Sub

    Private Sub TransactionManager(msg As Byte())
        Dim r As New TdsBinReader(msg)
        r.SkipAllHeaders()
        Dim intRequest = r.U16()
        Dim bytDescriptor = BitConverter.GetBytes(m_lngTransactionId)
        Try
            ' Other request types get a plain DONE with nothing done, and a begin request's
            ' isolation level is not read, unlike SQL Server.
            Select Case intRequest
                Case 5 ' begin
                    m_tx = m_cn.BeginTransaction()
                    m_lngTransactionId += 1
                    m_w.EnvChangeBytes(8, BitConverter.GetBytes(m_lngTransactionId), New Byte() {})
                Case 7 ' commit
                    If m_tx IsNot Nothing Then m_tx.Commit()
                    m_tx = Nothing
                    m_w.EnvChangeBytes(9, New Byte() {}, bytDescriptor)
                Case 8 ' rollback
                    If m_tx IsNot Nothing Then m_tx.Rollback()
                    m_tx = Nothing
                    m_w.EnvChangeBytes(10, New Byte() {}, bytDescriptor)
            End Select
            m_w.Done(0, 0)
        Catch ex As Exception
            m_w.ErrorToken(3902, 16, ex.Message)
            m_w.Done(TdsWriter.DONE_ERROR, 0)
        End Try
    End Sub

    ''' <summary>Runs each statement of a batch and writes its results; an error ends the batch.</summary>
    Private Sub ExecuteBatch(strSql As String, lstParams As List(Of TdsParameter), blnRpc As Boolean)
        Dim bytDone As Byte = If(blnRpc, CByte(&HFF), CByte(&HFD))
        Dim lstStatements As List(Of MariaStatement)
        Try
            lstStatements = TSqlTranslator.TranslateBatch(strSql)
        Catch ex As Exception
            Console.Error.WriteLine("translate: " & strSql & vbLf & ex.ToString())
            m_w.ErrorToken(102, 15, "Incorrect syntax: " & ex.Message)
            m_w.Done(TdsWriter.DONE_ERROR, 0, If(blnRpc, CByte(&HFE), CByte(&HFD)))
            Return
        End Try
        For i = 0 To lstStatements.Count - 1
            Dim st = lstStatements(i)
            Dim intMore = If(i < lstStatements.Count - 1 OrElse blnRpc, TdsWriter.DONE_MORE, 0)
            If st.NoOp Then
                If st.FmtOnly.HasValue Then m_blnFmtOnly = st.FmtOnly.Value
                m_w.Done(intMore, 0, bytDone)
                Continue For
            End If
            Try
                RunStatement(st.Sql, lstParams, intMore, bytDone)
            Catch ex As MySqlException
                Console.Error.WriteLine("error " & ex.Number & ": " & ex.Message & vbLf & "  T-SQL: " & strSql & vbLf & "  MariaDB: " & st.Sql)
                m_w.ErrorToken(ErrorNumber(ex), 16, ex.Message)
                m_w.Done(TdsWriter.DONE_ERROR Or If(blnRpc, TdsWriter.DONE_MORE, 0), 0, bytDone)
                Exit For
            End Try
        Next
        If lstStatements.Count = 0 Then m_w.Done(If(blnRpc, TdsWriter.DONE_MORE, 0), 0, bytDone)
        If blnRpc Then
            ' The return status is always 0, and output parameters are never sent back as
            ' RETURNVALUE tokens, unlike SQL Server.
            m_w.B(&H79) : m_w.U32(0)
            m_w.Done(0, 0, &HFE)
        End If
    End Sub

    Private Shared Function ErrorNumber(ex As MySqlException) As Integer
        Select Case ex.Number
            Case 1062 : Return 2627
            Case 1146 : Return 208
            Case 1054 : Return 207
            Case 1064 : Return 102
            Case 1048 : Return 515
            Case Else : Return 50000
        End Select
    End Function

    Private Sub RunStatement(strSql As String, lstParams As List(Of TdsParameter), intMore As Integer, bytDone As Byte)
        Dim strUpper = strSql.TrimStart().ToUpper()
        If strUpper = "START TRANSACTION" Then
            m_tx = m_cn.BeginTransaction() : m_w.Done(intMore, 0, bytDone) : Return
        ElseIf strUpper = "COMMIT" OrElse strUpper = "ROLLBACK" Then
            If m_tx IsNot Nothing Then
                If strUpper = "COMMIT" Then m_tx.Commit() Else m_tx.Rollback()
                m_tx = Nothing
            End If
            m_w.Done(intMore, 0, bytDone) : Return
        End If
        ' SET FMTONLY is imitated only for SELECT, so other statements still run, whereas SQL
        ' Server returns only metadata and executes none of them.
        If m_blnFmtOnly AndAlso strUpper.StartsWith("SELECT") AndAlso Not strUpper.Contains(" LIMIT ") Then strSql &= " LIMIT 0"
        Using cmd As New MySqlCommand(strSql, m_cn, m_tx)
            For Each p In lstParams
                If p.Name <> "" AndAlso Not cmd.Parameters.Contains(p.Name) Then cmd.Parameters.AddWithValue(p.Name, If(p.Value, DBNull.Value))
            Next
            Using rdr = cmd.ExecuteReader()
                Dim blnAny = False
                Do
                    If rdr.FieldCount > 0 Then
                        blnAny = True
                        Dim lngRows = WriteResultSet(rdr)
                        Dim blnNext = rdr.NextResult()
                        m_w.Done(TdsWriter.DONE_COUNT Or If(blnNext, TdsWriter.DONE_MORE, intMore), lngRows, bytDone, CMD_SELECT)
                        If Not blnNext Then Exit Do
                    Else
                        If Not rdr.NextResult() Then Exit Do
                    End If
                Loop
                If Not blnAny Then m_w.Done(TdsWriter.DONE_COUNT Or intMore, rdr.RecordsAffected, bytDone, CMD_OTHER)
            End Using
        End Using
    End Sub

    Private Function WriteResultSet(rdr As MySqlDataReader) As Long
        Dim lstColumns As New List(Of TdsColumn)
        Dim schema = rdr.GetColumnSchema()
        For Each c In schema
            Dim col = TdsColumn.ForType(c.ColumnName, If(c.DataType, GetType(String)), If(c.ColumnSize, 0), If(c.NumericPrecision, 0), If(c.NumericScale, 0))
            col.Nullable = If(c.AllowDBNull, True)
            col.Identity = If(c.IsAutoIncrement, False)
            lstColumns.Add(col)
        Next
        m_w.B(&H81) : m_w.U16(lstColumns.Count)
        For Each col In lstColumns
            col.WriteMetadata(m_w)
        Next
        Dim lngRows As Long = 0
        While rdr.Read()
            m_w.B(&HD1)
            For i = 0 To lstColumns.Count - 1
                Dim v As Object
                Try
                    v = rdr.GetValue(i)
                Catch ex As Exception
                    v = DBNull.Value
                End Try
                lstColumns(i).WriteValue(m_w, v)
            Next
            lngRows += 1
        End While
        Return lngRows
    End Function

End Class
