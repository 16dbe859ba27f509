' Device stand-ins: plain programs that let the project's code run without the real machines.
' Each subcommand listens on 127.0.0.1 and acts only on what it is sent or told on its command line.
'   printer --port N --out FILE     network label printer: appends every job it receives to FILE
'   espera [--port 8102] [--import FOLDER] [--out FILE] [--packs W1,W2,...]
'                                   labelling machine: frames, import CSV files, packs reported (kg)
'   worldview|digi [--port 8102] [--pc-port 8104] [--out FILE] [--packs W1,W2,...]
'                                   XML scales: commands answered, packs sent to the PC's weight port
'   bizerba [--port 10047] [--pc-port 8104] [--out FILE] [--packs W1,W2,...]
'                                   Bizerba scale: BCS records answered, packs sent to the PC's weight port
'   scanner --name NAME --barcode CODE [--port 9110] [--devices FILE] [--out FILE]
'                                   barcode scanner: listed in the POS devices file, sends CODE once opened
'   atria [--url http://127.0.0.1:8110/ATRIA/api/] [--out FILE] [--packs W1,W2,...]
'                                   Atria web API: items taken, labels with the packs' weights returned
'   io [--state FILE] [--out FILE] [--pulses PIN:COUNT,...] [--width 300] [--after 1000]
'                                   MCP2200 I/O board: sensor pulses made, the program's output pins logged
Imports System.IO
Imports System.Net
Imports System.Net.Sockets
Imports System.Threading

Module Program
    Private ReadOnly m_objOutLock As New Object

    Function Main(args As String()) As Integer
        If args.Length = 0 Then
            Console.Error.WriteLine("usage: Devices printer|espera|worldview|digi|bizerba|scanner|atria|io [options]")
            Return 2
        End If
        Dim opts = Options(args)
        Select Case args(0)
            Case "printer" : NetworkPrinter.Run(CInt(Opt(opts, "port", "9100")), Opt(opts, "out", "printer.out"))
            Case "espera" : Espera.Run(CInt(Opt(opts, "port", "8102")), Opt(opts, "import", "/127.0.0.1/Espera/Import/Slave"), Opt(opts, "out", "espera.out"), Opt(opts, "packs", ""))
            Case "worldview", "digi" : XmlScale.Run(args(0) = "digi", CInt(Opt(opts, "port", "8102")), CInt(Opt(opts, "pc-port", "8104")), Opt(opts, "out", args(0) & ".out"), Opt(opts, "packs", ""))
            Case "bizerba" : Bizerba.Run(CInt(Opt(opts, "port", "10047")), CInt(Opt(opts, "pc-port", "8104")), Opt(opts, "out", "bizerba.out"), Opt(opts, "packs", ""))
            Case "scanner" : Scanner.Run(Opt(opts, "name", "Scanner"), CInt(Opt(opts, "port", "9110")), Opt(opts, "devices", IO.Path.Combine(IO.Path.GetTempPath(), "posdevices.txt")), Opt(opts, "barcode", ""), Opt(opts, "out", "scanner.out"))
            Case "atria" : Atria.Run(Opt(opts, "url", "http://127.0.0.1:8110/ATRIA/api/"), Opt(opts, "out", "atria.out"), Opt(opts, "packs", ""))
            Case "io" : IOBoard.Run(Opt(opts, "state", SimpleIOStateFile()), Opt(opts, "out", "io.out"), Opt(opts, "pulses", ""), CInt(Opt(opts, "width", "300")), CInt(Opt(opts, "after", "1000")))
            Case Else
                Console.Error.WriteLine("unknown device '" & args(0) & "'")
                Return 2
        End Select
        Return 0
    End Function

    ''' <summary>Listens on 127.0.0.1:intPort, shows strBanner once it does, then serves each connection on its own background thread.</summary>
    Sub ServeEachClient(intPort As Integer, strBanner As String, actServe As Action(Of TcpClient))
        Dim listener As New TcpListener(IPAddress.Loopback, intPort)
        listener.Start()
        Console.WriteLine(strBanner)
        Do
            Dim client = listener.AcceptTcpClient()
            Dim th As New Thread(Sub() actServe(client)) With {.IsBackground = True}
            th.Start()
        Loop
    End Sub

    ''' <summary>Appends the lines to a device's output file, one writer at a time, and shows them.</summary>
    Sub Record(strOut As String, ParamArray arrLines As String())
        SyncLock m_objOutLock
            File.AppendAllLines(strOut, arrLines)
        End SyncLock
        Console.WriteLine(String.Join(Environment.NewLine, arrLines))
    End Sub

    ''' <summary>Where the SimpleIO stand-in looks for the board's pins.</summary>
    Function SimpleIOStateFile() As String
        Dim strPath = Environment.GetEnvironmentVariable("SIMPLEIO_STATE")
        Return If(String.IsNullOrEmpty(strPath), IO.Path.Combine(IO.Path.GetTempPath(), "mcp2200.pins"), strPath)
    End Function

    Function Options(args As String()) As Dictionary(Of String, String)
        Dim dic As New Dictionary(Of String, String)
        For i = 1 To args.Length - 1
            If args(i).StartsWith("--") Then dic(args(i).Substring(2)) = If(i + 1 < args.Length, args(i + 1), "")
        Next
        Return dic
    End Function

    Function Opt(dic As Dictionary(Of String, String), strName As String, strDefault As String) As String
        Return If(dic.ContainsKey(strName), dic(strName), strDefault)
    End Function

End Module
