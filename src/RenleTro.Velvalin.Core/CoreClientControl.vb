Imports System.ServiceModel
Imports System.Threading

''' <summary>
''' The station's link to the Core service: a worker opens a CoreClient from the named endpoint
''' configuration, subscribes, authenticates with the activation key and keeps the AuthToken that
''' every call then passes. Each call returns True when it went through and the response is no
''' error; a call that fails gives an error response with ErrorCode.SocketFault and False.
''' </summary>
Public Class CoreClientControl

    Public Delegate Sub ConnectionStatusChangedDelegate(sender As Object, payload As Boolean)
    Public Delegate Sub AuthenticationChangedDelegate(sender As Object, payload As CoreAuthResponse)

    Public Event ConnectionStatusChanged As ConnectionStatusChangedDelegate
    Public Event AuthenticationChanged As AuthenticationChangedDelegate

    Private ReadOnly _endpointConfigurationName As String
    Private ReadOnly _activationKey As String
    Private _client As CoreClient
    Private _authToken As String
    Private _worker As Thread
    Private ReadOnly _lock As New Object()
    Private _connecting As Boolean
    Private _shutDown As Boolean

    Public Sub New(endpointConfigurationName As String, activationKey As String)
        _endpointConfigurationName = endpointConfigurationName
        _activationKey = activationKey
    End Sub

    ''' <summary>
    ''' Returns at once; the worker connects and raises ConnectionStatusChanged, then
    ''' AuthenticationChanged with the response, or Nothing when none came back.
    ''' </summary>
    Public Sub Start()
        _connecting = True
        _worker = New Thread(AddressOf Connect) With {.IsBackground = True, .Name = "CoreClientControl"}
        _worker.Start()
    End Sub

    Private Sub Connect()
        Dim auth As CoreAuthResponse = Nothing
        Try
            _client = New CoreClient(New InstanceContext(New CoreCallbackHandler()), _endpointConfigurationName)
            _client.Open()
            _client.Subscribe()
            RaiseEvent ConnectionStatusChanged(Me, True)
            auth = _client.AuthenticateStation(_activationKey)
            If auth IsNot Nothing AndAlso Not auth.IsError Then _authToken = auth.AuthToken
        Catch ex As Exception
            CloseClient(0)
            RaiseEvent ConnectionStatusChanged(Me, False)
        End Try
        Dim closeNow As Boolean
        SyncLock _lock
            _connecting = False
            closeNow = _shutDown
        End SyncLock
        If closeNow Then CloseClient(0)
        RaiseEvent AuthenticationChanged(Me, auth)
    End Sub

    Public Sub Shutdown()
        ShutdownWithWait(0)
    End Sub

    ''' <summary>
    ''' Waits up to ms for the worker, logs the station off and closes the client. A client still
    ''' opening is closed by the worker once its connect ends: closed while it opens, Mono leaves
    ''' its connection open, and the service stops taking sessions once ten are left so.
    ''' </summary>
    Public Sub ShutdownWithWait(ms As Integer)
        If _worker IsNot Nothing Then _worker.Join(Math.Max(ms, 0))
        SyncLock _lock
            _shutDown = True
            If _connecting Then Return
        End SyncLock
        CloseClient(ms)
    End Sub

    Private Sub CloseClient(ms As Integer)
        Dim client = Interlocked.Exchange(_client, Nothing)
        If client Is Nothing Then Return
        Try
            If _authToken IsNot Nothing AndAlso client.State = CommunicationState.Opened Then client.StationLogOff(_authToken)
            _authToken = Nothing
            ' Close on a duplex session may block, so it gets a short timeout and Abort after it.
            CType(client, ICommunicationObject).Close(TimeSpan.FromMilliseconds(Math.Max(ms, 500)))
        Catch ex As Exception
            ' A client whose open failed throws again on Abort under Mono; it is dropped all the same.
            Try
                client.Abort()
            Catch abortEx As Exception
            End Try
        End Try
    End Sub

    Private Function CallCore(Of T As {CoreMessage, New})(coreCall As Func(Of CoreClient, T), ByRef response As T) As Boolean
        Try
            Dim client = _client
            If client Is Nothing Then Throw New CommunicationException("Not connected to the Core.")
            response = coreCall(client)
        Catch ex As Exception
            response = New T With {.ErrCode = ErrorCode.SocketFault, .ErrMsg = ex.Message}
        End Try
        Return Not response.IsError
    End Function

    Public Function MachineCenterInfo_GetAll(ByRef response As CoreMachineCenterResponse) As Boolean
        Return CallCore(Function(c) c.MachineCenterInfo_GetAll(_authToken), response)
    End Function

    Public Function UnitMaster_GetByInboundUnit(InboundUnit As Long, ByRef response As CoreUnitMasterResponse) As Boolean
        Return CallCore(Function(c) c.UnitMaster_GetByInboundUnit(_authToken, InboundUnit), response)
    End Function

    Public Function UnitMaster_GetByInboundAndOutboundUnit(OutboundUnit As Long, InboundUnit As Long, ByRef response As CoreUnitMasterResponse) As Boolean
        Return CallCore(Function(c) c.UnitMaster_GetByInboundAndOutboundUnit(_authToken, OutboundUnit, InboundUnit), response)
    End Function

    Public Function UnitMaster_GetByDateRange(StartDate As Date, EndDate As Date, ByRef response As CoreUnitMasterResponse) As Boolean
        Return CallCore(Function(c) c.UnitMaster_GetByDateRange(_authToken, StartDate, EndDate), response)
    End Function

    Public Function UnitMaster_Insert(pUnitMaster As UnitMaster, ByRef response As CoreResponse) As Boolean
        Return CallCore(Function(c) c.UnitMaster_Insert(_authToken, pUnitMaster), response)
    End Function

    Public Function ProductionRunMaster_GetByProdRunAndMachineID(ProdRun As String, MachineID As String, ByRef response As CoreProductionRunMasterResponse) As Boolean
        Return CallCore(Function(c) c.ProductionRunMaster_GetByProdRunAndMachineID(_authToken, ProdRun, MachineID), response)
    End Function

    Public Function ProductionRunMaster_Insert(pProductionRunMaster As ProductionRunMaster, ByRef response As CoreResponse) As Boolean
        Return CallCore(Function(c) c.ProductionRunMaster_Insert(_authToken, pProductionRunMaster), response)
    End Function

    Public Function ProductionRunMaster_Update(pProductionRunMaster As ProductionRunMaster, ByRef response As CoreResponse) As Boolean
        Return CallCore(Function(c) c.ProductionRunMaster_Update(_authToken, pProductionRunMaster), response)
    End Function

    Public Function TicketLog_GetHighestLabelNum(Direction As String, ByRef response As CoreTicketLogResponse) As Boolean
        Return CallCore(Function(c) c.TicketLog_GetHighestLabelNum(_authToken, Direction), response)
    End Function

    Public Function TicketLog_GetByLabelNum(LabelNum As String, ByRef response As CoreTicketLogResponse) As Boolean
        Return CallCore(Function(c) c.TicketLog_GetByLabelNum(_authToken, LabelNum), response)
    End Function

    Public Function TicketLog_Insert(pTicketLog As VelvalinLabel, ByRef response As CoreResponse) As Boolean
        Return CallCore(Function(c) c.TicketLog_Insert(_authToken, pTicketLog), response)
    End Function
End Class
