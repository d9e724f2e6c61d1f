' Duplex WCF client proxy for ICoreService. Each constructor hands the callback InstanceContext,
' plus an optional endpoint configuration name, binding or address, to DuplexClientBase. Each
' operation then forwards its arguments unchanged to Channel and returns the channel's result as
' is. AuthenticateStation takes an activation key and returns a CoreAuthResponse holding an
' AuthToken. Nearly every later operation takes that token string as its first argument, so
' authentication comes first. Nothing here catches exceptions, so communication errors and service
' faults reach the caller.
Imports System.ServiceModel

Public Class CoreClient
    Inherits DuplexClientBase(Of ICoreService)
    Implements ICoreService

    ''' <summary>
    ''' Uses the default endpoint from configuration; callbackInstance supplies the object that
    ''' receives calls the service makes back to the client.
    ''' </summary>
    Public Sub New(ByVal callbackInstance As InstanceContext)
        MyBase.New(callbackInstance)
    End Sub
    ''' <summary>
    ''' Picks a named endpoint from configuration instead of the default one.
    ''' </summary>
    Public Sub New(ByVal callbackInstance As InstanceContext,
                   ByVal endpointConfigurationName As String)
        MyBase.New(callbackInstance, endpointConfigurationName)
    End Sub
    ''' <summary>
    ''' The named endpoint's address is replaced by remoteAddress, given here as a string.
    ''' </summary>
    Public Sub New(ByVal callbackInstance As InstanceContext,
                   ByVal endpointConfigurationName As String,
                   ByVal remoteAddress As String)
        MyBase.New(callbackInstance, endpointConfigurationName, remoteAddress)
    End Sub
    ''' <summary>
    ''' Same as the string overload, but takes an already built EndpointAddress.
    ''' </summary>
    Public Sub New(ByVal callbackInstance As InstanceContext,
                   ByVal endpointConfigurationName As String,
                   ByVal remoteAddress As System.ServiceModel.EndpointAddress)
        MyBase.New(callbackInstance, endpointConfigurationName, remoteAddress)
    End Sub
    ''' <summary>
    ''' Builds the endpoint from code with no configuration lookup, using the given binding and
    ''' address.
    ''' </summary>
    Public Sub New(ByVal callbackInstance As InstanceContext,
                   ByVal binding As System.ServiceModel.Channels.Binding,
                   ByVal remoteAddress As System.ServiceModel.EndpointAddress)
        MyBase.New(callbackInstance, binding, remoteAddress)
    End Sub


    ''' <summary>
    ''' Subscribe and Unsubscribe take no token, unlike the data operations below.
    ''' </summary>
    Public Sub Subscribe() Implements ICoreService.Subscribe
        Channel.Subscribe()
    End Sub

    Public Sub Unsubscribe() Implements ICoreService.Unsubscribe
        Channel.Unsubscribe()
    End Sub

    Public Function GetVersion() As String Implements ICoreService.GetVersion
        Return Channel.GetVersion
    End Function

    ''' <summary>
    ''' The returned CoreAuthResponse may be an error reply, so check IsError before reading
    ''' AuthToken.
    ''' </summary>
    Public Function AuthenticateStation(ActivationKey As String) As CoreAuthResponse Implements ICoreService.AuthenticateStation
        Return Channel.AuthenticateStation(ActivationKey)
    End Function

    ''' <summary>
    ''' Returns nothing, so a failed logoff is visible to the caller only as an exception.
    ''' </summary>
    Public Sub StationLogOff(AuthToken As String) Implements ICoreService.StationLogOff
        Channel.StationLogOff(AuthToken)
    End Sub

    ''' <summary>
    ''' Insert, update and status operations return a CoreResponse, which may carry an error code
    ''' instead of throwing.
    ''' </summary>
    Public Function SetStationStatus(AuthToken As String, Status As StationStatus) As CoreResponse Implements ICoreService.SetStationStatus
        Return Channel.SetStationStatus(AuthToken, Status)
    End Function

    Public Function TicketLog_Insert(AuthToken As String, pTicketLog As VelvalinLabel) As CoreResponse Implements ICoreService.TicketLog_Insert
        Return Channel.TicketLog_Insert(AuthToken, pTicketLog)
    End Function

    ''' <summary>
    ''' Direction is passed through as a free string; this class neither checks nor limits its
    ''' values.
    ''' </summary>
    Public Function TicketLog_GetHighestLabelNum(AuthToken As String, Direction As String) As CoreTicketLogResponse Implements ICoreService.TicketLog_GetHighestLabelNum
        Return Channel.TicketLog_GetHighestLabelNum(AuthToken, Direction)
    End Function

    Public Function TicketLog_GetByLabelNum(AuthToken As String, LabelNum As String) As CoreTicketLogResponse Implements ICoreService.TicketLog_GetByLabelNum
        Return Channel.TicketLog_GetByLabelNum(AuthToken, LabelNum)
    End Function

    Public Function UnitMaster_Insert(AuthToken As String, pUnitMaster As UnitMaster) As CoreResponse Implements ICoreService.UnitMaster_Insert
        Return Channel.UnitMaster_Insert(AuthToken, pUnitMaster)
    End Function

    Public Function UnitMaster_Update(AuthToken As String, pUnitMaster As UnitMaster) As CoreResponse Implements ICoreService.UnitMaster_Update
        Return Channel.UnitMaster_Update(AuthToken, pUnitMaster)
    End Function

    ''' <summary>
    ''' The Long argument is named OutboundUnit but is forwarded as the method's only unit number.
    ''' </summary>
    Public Function UnitMaster_GetByInboundUnit(AuthToken As String, OutboundUnit As Long) As CoreUnitMasterResponse Implements ICoreService.UnitMaster_GetByInboundUnit
        Return Channel.UnitMaster_GetByInboundUnit(AuthToken, OutboundUnit)
    End Function

    ''' <summary>
    ''' Argument order is outbound first, then inbound; swapping two Long values compiles silently,
    ''' so keep callers in this order.
    ''' </summary>
    Public Function UnitMaster_GetByInboundAndOutboundUnit(AuthToken As String, OutboundUnit As Long, InboundUnit As Long) As CoreUnitMasterResponse Implements ICoreService.UnitMaster_GetByInboundAndOutboundUnit
        Return Channel.UnitMaster_GetByInboundAndOutboundUnit(AuthToken, OutboundUnit, InboundUnit)
    End Function

    ''' <summary>
    ''' StartDate and EndDate are forwarded as given; nothing here orders or validates them.
    ''' </summary>
    Public Function UnitMaster_GetByDateRange(AuthToken As String, StartDate As Date, EndDate As Date) As CoreUnitMasterResponse Implements ICoreService.UnitMaster_GetByDateRange
        Return Channel.UnitMaster_GetByDateRange(AuthToken, StartDate, EndDate)
    End Function

    Public Function ProductionRunMaster_Insert(AuthToken As String, pProductionRunMaster As ProductionRunMaster) As CoreResponse Implements ICoreService.ProductionRunMaster_Insert
        Return Channel.ProductionRunMaster_Insert(AuthToken, pProductionRunMaster)
    End Function

    Public Function ProductionRunMaster_Update(AuthToken As String, pProductionRunMaster As ProductionRunMaster) As CoreResponse Implements ICoreService.ProductionRunMaster_Update
        Return Channel.ProductionRunMaster_Update(AuthToken, pProductionRunMaster)
    End Function

    ''' <summary>
    ''' Both keys are strings and are forwarded as given; the response's list holds whatever records
    ''' come back.
    ''' </summary>
    Public Function ProductionRunMaster_GetByProdRunAndMachineID(AuthToken As String, ProdRun As String, MachineID As String) As CoreProductionRunMasterResponse Implements ICoreService.ProductionRunMaster_GetByProdRunAndMachineID
        Return Channel.ProductionRunMaster_GetByProdRunAndMachineID(AuthToken, ProdRun, MachineID)
    End Function

    Public Function MachineCenterInfo_GetByMachineCenter(AuthToken As String, MachineCenter As String) As CoreMachineCenterResponse Implements ICoreService.MachineCenterInfo_GetByMachineCenter
        Return Channel.MachineCenterInfo_GetByMachineCenter(AuthToken, MachineCenter)
    End Function

    Public Function MachineCenterInfo_GetAll(AuthToken As String) As CoreMachineCenterResponse Implements ICoreService.MachineCenterInfo_GetAll
        Return Channel.MachineCenterInfo_GetAll(AuthToken)
    End Function

    Public Function TableMaster_Insert(AuthToken As String, pTableMaster As TableMaster) As CoreResponse Implements ICoreService.TableMaster_Insert
        Return Channel.TableMaster_Insert(AuthToken, pTableMaster)
    End Function

    Public Function TableMaster_Update(AuthToken As String, pTableMaster As TableMaster) As CoreResponse Implements ICoreService.TableMaster_Update
        Return Channel.TableMaster_Update(AuthToken, pTableMaster)
    End Function

    ''' <summary>
    ''' RecordId is an Integer here, while ProductionRunMaster and UnitMaster use Long record ids.
    ''' </summary>
    Public Function TableMaster_GetByRecordId(AuthToken As String, RecordId As Integer) As CoreTableMasterResponse Implements ICoreService.TableMaster_GetByRecordId
        Return Channel.TableMaster_GetByRecordId(AuthToken, RecordId)
    End Function

    Public Function TableMaster_GetByTableName(AuthToken As String, TableName As String) As CoreTableMasterResponse Implements ICoreService.TableMaster_GetByTableName
        Return Channel.TableMaster_GetByTableName(AuthToken, TableName)
    End Function

    ''' <summary>
    ''' Same result type as the single-record lookups; only the argument list differs.
    ''' </summary>
    Public Function TableMaster_GetAll(AuthToken As String) As CoreTableMasterResponse Implements ICoreService.TableMaster_GetAll
        Return Channel.TableMaster_GetAll(AuthToken)
    End Function
End Class
