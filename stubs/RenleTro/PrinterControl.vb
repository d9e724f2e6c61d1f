' Stand-in for the maker's Zebra printer control (RenleTro.ZEngine): it talks raw ZPL to a Zebra
' label printer on port 9100, asks for its serial number and MAC with SGD getvar commands and sends
' the queued label formats one by one.
Imports System.Collections.Concurrent

Namespace RenleTro.ZEngine
    Public Class ZebraConfig
        Public ReadOnly PrinterAddress As String
        Public ReadOnly StatusPolling As Boolean

        Public Sub New(printerAddress As String, statusPolling As Boolean)
            Me.PrinterAddress = printerAddress
            Me.StatusPolling = statusPolling
        End Sub
    End Class

    Public Class PrinterControl
        Public Const PrinterPort As Integer = 9100

        Public Enum CtrlState
            Initializing
            Stopped
            Faulted
            Idle
            PrintingLabel
        End Enum

        Public Delegate Sub ConnectionStatusChangedDelegate(ctrl As PrinterControl, connected As Boolean)
        Public Delegate Sub LabelPrintedDelegate(ctrl As PrinterControl, result As Boolean, errorMessage As String)
        Public Delegate Sub PrintQueueEmptyDelegate(ctrl As PrinterControl)
        Public Delegate Sub StatusChangeDelegate(ctrl As PrinterControl, state As CtrlState)

        Public Event ConnectionStatusChanged As ConnectionStatusChangedDelegate
        Public Event LabelPrinted As LabelPrintedDelegate
        Public Event PrintQueueEmpty As PrintQueueEmptyDelegate
        Public Event StatusChange As StatusChangeDelegate

        Private ReadOnly _config As ZebraConfig
        Private ReadOnly _queue As New BlockingCollection(Of String)
        Private _worker As Thread
        Private _stopping As Boolean
        Private _state As CtrlState = CtrlState.Stopped

        Public Sub New(config As ZebraConfig)
            _config = config
        End Sub

        Public ReadOnly Property IsConnected As Boolean
        Public ReadOnly Property PrinterSerialNbr As String
        Public ReadOnly Property PrinterMAC As String

        Public ReadOnly Property IsRunning As Boolean
            Get
                Return _worker IsNot Nothing AndAlso _worker.IsAlive
            End Get
        End Property

        ''' <summary>
        ''' Returns at once; a worker connects, reads the printer's identity, then prints the queue.
        ''' </summary>
        Public Sub Start()
            _stopping = False
            _worker = New Thread(AddressOf Run) With {.IsBackground = True, .Name = "PrinterControl"}
            _worker.Start()
        End Sub

        Public Sub SendLabelFormat(format As String)
            _queue.Add(format)
        End Sub

        Public Sub Shutdown()
            _stopping = True
        End Sub

        Public Sub ShutdownWithWait(ms As Integer)
            Shutdown()
            WaitForShutdown(ms)
        End Sub

        ''' <summary>
        ''' True once the worker has stopped.
        ''' </summary>
        Public Function WaitForShutdown(ms As Integer) As Boolean
            Return _worker Is Nothing OrElse _worker.Join(ms)
        End Function

        Private Sub SetState(state As CtrlState)
            If state = _state Then Return
            _state = state
            RaiseEvent StatusChange(Me, state)
        End Sub

        Private Sub SetConnected(connected As Boolean)
            If connected = _IsConnected Then Return
            _IsConnected = connected
            RaiseEvent ConnectionStatusChanged(Me, connected)
        End Sub

        Private Sub Run()
            SetState(CtrlState.Initializing)
            While Not _stopping
                Try
                    Using client As New TcpClient()
                        If Not client.ConnectAsync(_config.PrinterAddress, PrinterPort).Wait(2000) Then Throw New IOException("No printer at " & _config.PrinterAddress)
                        Dim stream = client.GetStream()
                        Dim reader As New StreamReader(stream)
                        Dim writer As New StreamWriter(stream) With {.AutoFlush = True}
                        SetConnected(True)
                        client.ReceiveTimeout = 5000
                        _PrinterSerialNbr = GetVar(writer, reader, "device.unique_id")
                        _PrinterMAC = GetVar(writer, reader, "interface.network.active.mac_addr")
                        SetState(CtrlState.Idle)
                        PrintQueue(client, writer)
                    End Using
                Catch ex As Exception
                    If Not _stopping Then SetState(CtrlState.Faulted)
                End Try
                SetConnected(False)
                If Not _stopping Then Thread.Sleep(1000)
            End While
            SetState(CtrlState.Stopped)
        End Sub

        Private Shared Function GetVar(writer As StreamWriter, reader As StreamReader, name As String) As String
            writer.Write("! U1 getvar """ & name & """" & vbCrLf)
            Return reader.ReadLine().Trim().Trim(""""c)
        End Function

        ''' <summary>
        ''' Sends the queued formats until shutdown or until the printer goes away.
        ''' </summary>
        Private Sub PrintQueue(client As TcpClient, writer As StreamWriter)
            While Not _stopping
                Dim format As String = Nothing
                If _queue.TryTake(format, 250) Then
                    SetState(CtrlState.PrintingLabel)
                    writer.Write(format & vbCrLf)
                    RaiseEvent LabelPrinted(Me, True, "")
                    If _queue.Count = 0 Then
                        SetState(CtrlState.Idle)
                        RaiseEvent PrintQueueEmpty(Me)
                    End If
                ElseIf client.Client.Poll(0, SelectMode.SelectRead) AndAlso client.Client.Available = 0 Then
                    Throw New IOException("The printer closed the connection.")
                End If
            End While
        End Sub
    End Class
End Namespace
