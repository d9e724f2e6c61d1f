' Stand-in for the maker's RenleTro.Zebra.BarcodeEngine, which drives USB Zebra scanners. It
' connects to the scanner of stubs/ZebraDevices on 127.0.0.1:9200 instead: that scanner first sends
' one line "id|model|serial", then one line per scan.
Namespace RenleTro.Zebra.BarcodeEngine
    Public Enum USBHostMode
        IbmI
        HidKeyboard
    End Enum

    Public Class scanner
        Public Property ScannerId As Integer
        Public Property ModelNumber As String
        Public Property SerialNumber As String
    End Class

    Public Class BarcodeScanData
        Private ReadOnly _data As String

        Public Sub New(data As String)
            _data = data
        End Sub

        Public Function BarcodeData() As String
            Return _data
        End Function
    End Class

    Public Class BarcodeEngine
        Public Const ScannerPort As Integer = 9200

        Public Delegate Sub BarcodeReadDelegate(source As scanner, data As BarcodeScanData)
        Public Delegate Sub ScannerConnectionChangeDelegate(source As scanner, connected As Boolean)

        Public Event BarcodeRead As BarcodeReadDelegate
        Public Event ScannerConnectionChange As ScannerConnectionChangeDelegate

        Private _client As TcpClient
        Private _enabled As Boolean

        Public ReadOnly Property ConnectedScanners As New List(Of scanner)

        Public ReadOnly Property NumberOfConnectedScanners As Integer
            Get
                Return ConnectedScanners.Count
            End Get
        End Property

        ''' <summary>
        ''' Connects to the scanner and lists it; with no scanner there, nothing is connected.
        ''' </summary>
        Public Sub Open()
            Try
                Dim client As New TcpClient()
                If Not client.ConnectAsync("127.0.0.1", ScannerPort).Wait(2000) Then client.Close() : Return
                client.ReceiveTimeout = 2000
                Dim reader As New StreamReader(client.GetStream())
                Dim hello = reader.ReadLine().Split("|"c)
                client.ReceiveTimeout = 0
                Dim found As New scanner With {.ScannerId = CInt(hello(0)), .ModelNumber = hello(1), .SerialNumber = hello(2)}
                _client = client
                ConnectedScanners.Add(found)
                RaiseEvent ScannerConnectionChange(found, True)
                Dim reading As New Thread(Sub() Read(client, reader, found)) With {.IsBackground = True}
                reading.Start()
            Catch ex As Exception
            End Try
        End Sub

        Private Sub Read(client As TcpClient, reader As StreamReader, source As scanner)
            Try
                Dim line = reader.ReadLine()
                While line IsNot Nothing
                    If _enabled AndAlso line.Trim() <> "" Then RaiseEvent BarcodeRead(source, New BarcodeScanData(line.Trim()))
                    line = reader.ReadLine()
                End While
            Catch ex As Exception
            End Try
            client.Close()
            If ConnectedScanners.Remove(source) Then RaiseEvent ScannerConnectionChange(source, False)
        End Sub

        Public Sub ChangeScannerHostMode(scannerId As Integer, mode As USBHostMode, permanent As Boolean, silent As Boolean)
        End Sub

        ''' <summary>
        ''' Scans are passed on only once scanning is enabled.
        ''' </summary>
        Public Sub ScanEnable(scannerId As Integer)
            _enabled = True
        End Sub

        Public Sub Close()
            ConnectedScanners.Clear()
            _client?.Close()
        End Sub
    End Class
End Namespace
