' Stand-in for the station's two devices: a Zebra label printer on 127.0.0.1:9100 (raw ZPL; it
' answers the SGD getvar queries for its serial number and MAC, and appends every label format it
' receives to a file) and a Zebra barcode scanner on 127.0.0.1:9200 (it tells its id, model and
' serial, then sends each line typed on standard input as one scan).
' Usage: ZebraDevices.exe [serial] [MAC] [labels file]
Module ZebraDevices
    Private _serial As String = "ZBR4412345"
    Private _mac As String = "00:07:4d:5a:12:34"
    Private _labelsFile As String = "labels.zpl"
    Private ReadOnly _scannerClients As New List(Of StreamWriter)

    Sub Main(args As String())
        If args.Length > 0 Then _serial = args(0)
        If args.Length > 1 Then _mac = args(1)
        If args.Length > 2 Then _labelsFile = args(2)
        Dim printer As New TcpListener(IPAddress.Loopback, 9100)
        Dim scanner As New TcpListener(IPAddress.Loopback, 9200)
        printer.Start()
        scanner.Start()
        Console.WriteLine("Printer {0} / {1} on 127.0.0.1:9100, labels to {2}", _serial, _mac, Path.GetFullPath(_labelsFile))
        Console.WriteLine("Scanner on 127.0.0.1:9200: type a barcode and Enter to scan it.")
        Accept(printer, AddressOf ServePrinter)
        Accept(scanner, AddressOf ServeScanner)
        Dim line = Console.ReadLine()
        While line IsNot Nothing
            SyncLock _scannerClients
                For Each client In _scannerClients.ToList()
                    Try
                        client.WriteLine(line)
                    Catch ex As IOException
                        _scannerClients.Remove(client)
                    End Try
                Next
            End SyncLock
            Console.WriteLine("Scanned: " & line)
            line = Console.ReadLine()
        End While
        Thread.Sleep(Timeout.Infinite)
    End Sub

    Private Sub Accept(listener As TcpListener, serve As Action(Of TcpClient))
        Dim loopThread As New Thread(Sub()
                                         While True
                                             Dim client = listener.AcceptTcpClient()
                                             Dim serving As New Thread(Sub() serve(client)) With {.IsBackground = True}
                                             serving.Start()
                                         End While
                                     End Sub) With {.IsBackground = True}
        loopThread.Start()
    End Sub

    Private Sub ServeScanner(client As TcpClient)
        Dim writer As New StreamWriter(client.GetStream()) With {.AutoFlush = True, .NewLine = vbCrLf}
        writer.WriteLine("1|DS2208|ZS" & _serial.Substring(3))
        SyncLock _scannerClients
            _scannerClients.Add(writer)
        End SyncLock
        Console.WriteLine("Scanner connected")
    End Sub

    ''' <summary>
    ''' Answers getvar lines; other lines are gathered into a label format up to its ^XZ.
    ''' </summary>
    Private Sub ServePrinter(client As TcpClient)
        Console.WriteLine("Printer connected")
        Using client
            Dim reader As New StreamReader(client.GetStream())
            Dim writer As New StreamWriter(client.GetStream()) With {.AutoFlush = True}
            Dim label As New Text.StringBuilder()
            Try
                Dim line = reader.ReadLine()
                While line IsNot Nothing
                    If line.StartsWith("! U1 getvar") Then
                        Dim name = line.Substring(11).Trim().Trim(""""c)
                        writer.Write("""" & If(name = "device.unique_id", _serial, If(name = "interface.network.active.mac_addr", _mac, "?")) & """" & vbCrLf)
                    ElseIf label.Length > 0 OrElse line.Trim() <> "" Then
                        label.AppendLine(line)
                        If line.Contains("^XZ") Then
                            File.AppendAllText(_labelsFile, label.ToString())
                            Console.WriteLine("Label printed ({0} characters)", label.Length)
                            label.Clear()
                        End If
                    End If
                    line = reader.ReadLine()
                End While
            Catch ex As IOException
            End Try
        End Using
        Console.WriteLine("Printer disconnected")
    End Sub
End Module
