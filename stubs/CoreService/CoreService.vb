' Stand-in for the Velvalin Core service, which can't be had here: a small working replacement
' that hosts ICoreService over net.tcp, with its data in memory, loaded from CoreData.xml beside it.
Imports System.IO
Imports System.Xml.Serialization

''' <summary>
''' The data file's contents: stations, machine centers, unit masters, production runs, ticket logs
''' and table masters.
''' </summary>
Public Class CoreData
    Public Stations As New List(Of Station)
    Public MachineCenters As New List(Of MachineCenter)
    Public UnitMasters As New List(Of UnitMaster)
    Public ProductionRuns As New List(Of ProductionRunMaster)
    Public TicketLogs As New List(Of VelvalinLabel)
    Public TableMasters As New List(Of TableMaster)

    Public Shared Function Load(path As String) As CoreData
        Using reader As New StreamReader(path)
            Return CType(New XmlSerializer(GetType(CoreData)).Deserialize(reader), CoreData)
        End Using
    End Function
End Class

Public Class Station
    Public ActivationKey As String
    Public StationType As String
    Public Name As String
    Public Status As StationStatus
End Class

<ServiceBehavior(InstanceContextMode:=InstanceContextMode.Single, ConcurrencyMode:=ConcurrencyMode.Multiple)>
Public Class CoreService
    Implements ICoreService

    Private ReadOnly _data As CoreData
    Private ReadOnly _sessions As New Dictionary(Of String, Station)
    Private ReadOnly _subscribers As New List(Of ICoreServiceEvents)

    Public Sub New(data As CoreData)
        _data = data
    End Sub

    ''' <summary>
    ''' Runs f under the data lock when the token is one this service issued and did not end;
    ''' otherwise answers an InvalidAuthToken error.
    ''' </summary>
    Private Function WithSession(Of T As {CoreMessage, New})(AuthToken As String, f As Func(Of Station, T)) As T
        SyncLock _data
            Dim station As Station = Nothing
            If AuthToken Is Nothing OrElse Not _sessions.TryGetValue(AuthToken, station) Then
                Return New T With {.ErrCode = ErrorCode.InvalidAuthToken, .ErrMsg = "Unknown or ended AuthToken."}
            End If
            Return f(station)
        End SyncLock
    End Function

    Private Shared Function NotFound(Of T As {CoreMessage, New})(what As String) As T
        Return New T With {.ErrCode = ErrorCode.NoItemsFoundInQuery, .ErrMsg = what & " not found."}
    End Function

    Public Sub Subscribe() Implements ICoreService.Subscribe
        SyncLock _subscribers
            _subscribers.Add(OperationContext.Current.GetCallbackChannel(Of ICoreServiceEvents)())
        End SyncLock
    End Sub

    Public Sub Unsubscribe() Implements ICoreService.Unsubscribe
        SyncLock _subscribers
            _subscribers.Remove(OperationContext.Current.GetCallbackChannel(Of ICoreServiceEvents)())
        End SyncLock
    End Sub

    Public Function GetVersion() As String Implements ICoreService.GetVersion
        Return GetType(CoreService).Assembly.GetName().Version.ToString()
    End Function

    Public Function AuthenticateStation(ActivationKey As String) As CoreAuthResponse Implements ICoreService.AuthenticateStation
        SyncLock _data
            Dim station = _data.Stations.FirstOrDefault(Function(s) s.ActivationKey = ActivationKey)
            If station Is Nothing Then Return New CoreAuthResponse(ErrorCode.AuthenticationFailed, "Unknown activation key: " & ActivationKey)
            Dim token = Guid.NewGuid().ToString("N")
            _sessions(token) = station
            Return New CoreAuthResponse(token, station.StationType, station.Name)
        End SyncLock
    End Function

    Public Sub StationLogOff(AuthToken As String) Implements ICoreService.StationLogOff
        SyncLock _data
            If AuthToken IsNot Nothing Then _sessions.Remove(AuthToken)
        End SyncLock
    End Sub

    Public Function SetStationStatus(AuthToken As String, Status As StationStatus) As CoreResponse Implements ICoreService.SetStationStatus
        Return WithSession(AuthToken, Function(s)
                                          s.Status = Status
                                          Return New CoreResponse()
                                      End Function)
    End Function

    Public Function TicketLog_Insert(AuthToken As String, pTicketLog As VelvalinLabel) As CoreResponse Implements ICoreService.TicketLog_Insert
        Return WithSession(AuthToken, Function(s)
                                          If _data.TicketLogs.Any(Function(t) t.LabelNum = pTicketLog.LabelNum) Then
                                              Return New CoreResponse(ErrorCode.DuplicateRecord, "Label number " & pTicketLog.LabelNum & " is already logged.")
                                          End If
                                          _data.TicketLogs.Add(pTicketLog)
                                          Return New CoreResponse()
                                      End Function)
    End Function

    Public Function TicketLog_GetHighestLabelNum(AuthToken As String, Direction As String) As CoreTicketLogResponse Implements ICoreService.TicketLog_GetHighestLabelNum
        Return WithSession(AuthToken, Function(s)
                                          Dim number As Long
                                          Dim highest = _data.TicketLogs.Where(Function(t) t.Direction = Direction AndAlso Long.TryParse(t.LabelNum, number)).
                                              OrderByDescending(Function(t) Long.Parse(t.LabelNum)).FirstOrDefault()
                                          If highest Is Nothing Then Return NotFound(Of CoreTicketLogResponse)(Direction & " ticket")
                                          Return New CoreTicketLogResponse(AuthToken, highest.LabelNum) With {.TicketResponse = highest}
                                      End Function)
    End Function

    Public Function TicketLog_GetByLabelNum(AuthToken As String, LabelNum As String) As CoreTicketLogResponse Implements ICoreService.TicketLog_GetByLabelNum
        Return WithSession(AuthToken, Function(s)
                                          Dim ticket = _data.TicketLogs.FirstOrDefault(Function(t) t.LabelNum = LabelNum)
                                          If ticket Is Nothing Then Return NotFound(Of CoreTicketLogResponse)("Ticket " & LabelNum)
                                          Return New CoreTicketLogResponse(AuthToken, LabelNum) With {.TicketResponse = ticket}
                                      End Function)
    End Function

    Public Function UnitMaster_Insert(AuthToken As String, pUnitMaster As UnitMaster) As CoreResponse Implements ICoreService.UnitMaster_Insert
        Return Insert(AuthToken, _data.UnitMasters, pUnitMaster, Function(u) u.RecId, Sub(u, id) u.RecId = id)
    End Function

    Public Function UnitMaster_Update(AuthToken As String, pUnitMaster As UnitMaster) As CoreResponse Implements ICoreService.UnitMaster_Update
        Return WithSession(AuthToken, Function(s) Replace(_data.UnitMasters, Function(u) u.RecId = pUnitMaster.RecId, pUnitMaster))
    End Function

    Private Function UnitMasters(AuthToken As String, match As Func(Of UnitMaster, Boolean)) As CoreUnitMasterResponse
        Return WithSession(AuthToken, Function(s) New CoreUnitMasterResponse(AuthToken, _data.UnitMasters.Where(match).ToList()))
    End Function

    Public Function UnitMaster_GetByInboundUnit(AuthToken As String, OutboundUnit As Long) As CoreUnitMasterResponse Implements ICoreService.UnitMaster_GetByInboundUnit
        Return UnitMasters(AuthToken, Function(u) u.InboundUnit = OutboundUnit)
    End Function

    Public Function UnitMaster_GetByInboundAndOutboundUnit(AuthToken As String, OutboundUnit As Long, InboundUnit As Long) As CoreUnitMasterResponse Implements ICoreService.UnitMaster_GetByInboundAndOutboundUnit
        Return UnitMasters(AuthToken, Function(u) u.InboundUnit = InboundUnit AndAlso u.OutboundUnit = OutboundUnit)
    End Function

    Public Function UnitMaster_GetByDateRange(AuthToken As String, StartDate As Date, EndDate As Date) As CoreUnitMasterResponse Implements ICoreService.UnitMaster_GetByDateRange
        Return UnitMasters(AuthToken, Function(u) u.TimeStamp >= StartDate AndAlso u.TimeStamp <= EndDate)
    End Function

    Public Function ProductionRunMaster_Insert(AuthToken As String, pProductionRunMaster As ProductionRunMaster) As CoreResponse Implements ICoreService.ProductionRunMaster_Insert
        Return Insert(AuthToken, _data.ProductionRuns, pProductionRunMaster, Function(p) p.RecordId, Sub(p, id) p.RecordId = id)
    End Function

    Public Function ProductionRunMaster_Update(AuthToken As String, pProductionRunMaster As ProductionRunMaster) As CoreResponse Implements ICoreService.ProductionRunMaster_Update
        Return WithSession(AuthToken, Function(s)
                                          Dim p = pProductionRunMaster
                                          Dim found = _data.ProductionRuns.FirstOrDefault(Function(r) r.ProdRun = p.ProdRun AndAlso r.MachineID = p.MachineID)
                                          If found IsNot Nothing Then p.RecordId = found.RecordId
                                          Return Replace(_data.ProductionRuns, Function(r) r Is found, p)
                                      End Function)
    End Function

    Public Function ProductionRunMaster_GetByProdRunAndMachineID(AuthToken As String, ProdRun As String, MachineID As String) As CoreProductionRunMasterResponse Implements ICoreService.ProductionRunMaster_GetByProdRunAndMachineID
        Return WithSession(AuthToken, Function(s) New CoreProductionRunMasterResponse(AuthToken,
            _data.ProductionRuns.Where(Function(r) r.ProdRun = ProdRun AndAlso r.MachineID = MachineID).ToList()))
    End Function

    Public Function MachineCenterInfo_GetByMachineCenter(AuthToken As String, MachineCenter As String) As CoreMachineCenterResponse Implements ICoreService.MachineCenterInfo_GetByMachineCenter
        Return WithSession(AuthToken, Function(s) New CoreMachineCenterResponse(AuthToken, _data.MachineCenters.Where(Function(m) m.MachineCenter = MachineCenter).ToList()))
    End Function

    Public Function MachineCenterInfo_GetAll(AuthToken As String) As CoreMachineCenterResponse Implements ICoreService.MachineCenterInfo_GetAll
        Return WithSession(AuthToken, Function(s) New CoreMachineCenterResponse(AuthToken, _data.MachineCenters.ToList()))
    End Function

    Public Function TableMaster_Insert(AuthToken As String, pTableMaster As TableMaster) As CoreResponse Implements ICoreService.TableMaster_Insert
        Return Insert(AuthToken, _data.TableMasters, pTableMaster, Function(t) t.RecordId, Sub(t, id) t.RecordId = CInt(id))
    End Function

    Public Function TableMaster_Update(AuthToken As String, pTableMaster As TableMaster) As CoreResponse Implements ICoreService.TableMaster_Update
        Return WithSession(AuthToken, Function(s) Replace(_data.TableMasters, Function(t) t.RecordId = pTableMaster.RecordId, pTableMaster))
    End Function

    Private Function TableMasters(AuthToken As String, match As Func(Of TableMaster, Boolean)) As CoreTableMasterResponse
        Return WithSession(AuthToken, Function(s) New CoreTableMasterResponse(AuthToken, _data.TableMasters.Where(match).ToList()))
    End Function

    Public Function TableMaster_GetByRecordId(AuthToken As String, RecordId As Integer) As CoreTableMasterResponse Implements ICoreService.TableMaster_GetByRecordId
        Return TableMasters(AuthToken, Function(t) t.RecordId = RecordId)
    End Function

    Public Function TableMaster_GetByTableName(AuthToken As String, TableName As String) As CoreTableMasterResponse Implements ICoreService.TableMaster_GetByTableName
        Return TableMasters(AuthToken, Function(t) t.TableName = TableName)
    End Function

    Public Function TableMaster_GetAll(AuthToken As String) As CoreTableMasterResponse Implements ICoreService.TableMaster_GetAll
        Return TableMasters(AuthToken, Function(t) True)
    End Function

    ''' <summary>
    ''' Adds the record with the next free id.
    ''' </summary>
    Private Function Insert(Of T)(AuthToken As String, list As List(Of T), item As T, id As Func(Of T, Long), setId As Action(Of T, Long)) As CoreResponse
        Return WithSession(AuthToken, Function(s)
                                          setId(item, list.Select(id).DefaultIfEmpty(0).Max() + 1)
                                          list.Add(item)
                                          Return New CoreResponse()
                                      End Function)
    End Function

    Private Shared Function Replace(Of T)(list As List(Of T), match As Predicate(Of T), item As T) As CoreResponse
        Dim index = list.FindIndex(match)
        If index < 0 Then Return New CoreResponse(ErrorCode.RecordNotFound, "No record to update.")
        list(index) = item
        Return New CoreResponse()
    End Function
End Class

Module Program
    Sub Main(args As String())
        Dim dataFile = If(args.Length > 0, args(0), Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "CoreData.xml"))
        Using host As New ServiceHost(New CoreService(CoreData.Load(dataFile)))
            host.Open()
            For Each endpoint In host.Description.Endpoints
                Console.WriteLine("Velvalin Core stand-in listening on " & endpoint.Address.ToString())
            Next
            Console.WriteLine("Data: " & dataFile & ". Ctrl+C stops it.")
            Threading.Thread.Sleep(Threading.Timeout.Infinite)
        End Using
    End Sub
End Module
