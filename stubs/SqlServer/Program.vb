' Stand-in for SQL Server on this machine.
'   SqlServer.exe [--port 1433] [--socket /path/mysql.sock]
'       listens on 127.0.0.1 and runs each client's statements on MariaDB (through its socket)
'   SqlServer.exe script --database NAME --file SCRIPT.sql [--socket ...] [--user root]
'       creates the database when it is missing and runs the T-SQL script's statements in it
Imports System.Net
Imports System.Net.Sockets
Imports MySqlConnector

Module Program

    Function Main(args As String()) As Integer
        Dim opts As New Dictionary(Of String, String)(StringComparer.OrdinalIgnoreCase)
        For i = 0 To args.Length - 1
            If args(i).StartsWith("--") Then opts(args(i).Substring(2)) = If(i + 1 < args.Length, args(i + 1), "")
        Next
        Dim strSocket = If(opts.ContainsKey("socket"), opts("socket"), "/tmp/mysql.sock")
        Dim strMariaDb = "Server=" & strSocket & ";Protocol=Unix;SslMode=None;DefaultCommandTimeout=60"
        If args.Length > 0 AndAlso args(0) = "script" Then Return RunScript(strMariaDb, opts)

        Dim intPort = If(opts.ContainsKey("port"), CInt(opts("port")), 1433)
        Dim listener As New TcpListener(IPAddress.Loopback, intPort)
        listener.Start()
        Console.WriteLine("SQL Server stand-in listening on 127.0.0.1:" & intPort & ", MariaDB at " & strSocket)
        Do
            Dim client = listener.AcceptTcpClient()
            Dim session As New TdsSession(client, strMariaDb)
            Dim t As New Threading.Thread(AddressOf session.Run) With {.IsBackground = True}
            t.Start()
        Loop
    End Function

    Private Function RunScript(strMariaDb As String, opts As Dictionary(Of String, String)) As Integer
        Dim strDatabase = opts("database")
        Dim csb As New MySqlConnectionStringBuilder(strMariaDb) With {.UserID = If(opts.ContainsKey("user"), opts("user"), "root"), .AllowUserVariables = True}
        Using cn As New MySqlConnection(csb.ConnectionString)
            cn.Open()
            Using cmd As New MySqlCommand("CREATE DATABASE IF NOT EXISTS `" & strDatabase.Replace("`", "") & "`; USE `" & strDatabase.Replace("`", "") & "`; SET SESSION sql_mode = 'MSSQL'", cn)
                cmd.ExecuteNonQuery()
            End Using
            For Each st In TSqlTranslator.TranslateBatch(IO.File.ReadAllText(opts("file")))
                If st.NoOp Then Continue For
                Try
                    Using cmd As New MySqlCommand(st.Sql, cn)
                        cmd.ExecuteNonQuery()
                    End Using
                Catch ex As MySqlException
                    Console.Error.WriteLine(opts("file") & ": " & ex.Message & vbLf & "  " & st.Sql)
                    ' A half-made database would not be made again: drop it.
                    Using cmdDrop As New MySqlCommand("DROP DATABASE `" & strDatabase.Replace("`", "") & "`", cn)
                        cmdDrop.ExecuteNonQuery()
                    End Using
                    Return 1
                End Try
            Next
        End Using
        Return 0
    End Function

End Module
