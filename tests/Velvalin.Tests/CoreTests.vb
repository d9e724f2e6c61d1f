Imports System.Threading
Imports CoreService

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' The Core stand-in hosted in the test process, at the address of the "VelvalinCore" endpoint.
''' </summary>
Public Class CoreHost
    Implements IDisposable

    ''' <summary>
    ''' The station key in the form serial, a space, a slash, a space, then MAC, built from the
    ''' default serial and MAC that stubs/ZebraDevices reports for its printer.
    ''' </summary>
    Public Const Key As String = "ZBR4412345 / 00:07:4d:5a:12:34"
    ''' <summary>
    ''' One WCF host for the whole test run, serving a CoreService built from the records in
    ''' CoreData.xml.
    ''' </summary>
    Private ReadOnly _host As ServiceHost

    Public Sub New()
        _host = New ServiceHost(New CoreService.CoreService(CoreData.Load("CoreData.xml")))
        ' Security is off on the net.tcp binding, so the client endpoint named "VelvalinCore" must
        ' use the same address and the same unsecured binding to reach it.
        _host.AddServiceEndpoint(GetType(ICoreService), New NetTcpBinding(SecurityMode.None), "net.tcp://127.0.0.1:8525/VelvalinCore")
        _host.Open()
    End Sub

    ''' <summary>
    ''' Starts a CoreClientControl and waits for its AuthenticationChanged; statuses gets each
    ''' ConnectionStatusChanged payload.
    ''' </summary>
    Public Shared Function Connect(key As String, ByRef auth As CoreAuthResponse, Optional statuses As List(Of Boolean) = Nothing, Optional endpoint As String = "VelvalinCore") As CoreClientControl
        ' Both handlers are attached before Start, so a status change or reply that comes at once
        ' is not missed.
        Dim control As New CoreClientControl(endpoint, key)
        Dim done As New ManualResetEventSlim()
        Dim received As CoreAuthResponse = Nothing
        ' The null-conditional call lets callers that pass no list ignore status changes.
        AddHandler control.ConnectionStatusChanged, Sub(sender, connected) statuses?.Add(connected)
        AddHandler control.AuthenticationChanged, Sub(sender, payload)
                                                      received = payload
                                                      done.Set()
                                                  End Sub
        control.Start()
        ' Waits up to 20 seconds; the test fails here if no reply comes, and auth is set only
        ' after the event has fired.
        Assert.True(done.Wait(20000), "no AuthenticationChanged")
        auth = received
        Return control
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        ' Abort drops the host and any open sessions at once instead of waiting for clients to
        ' close.
        _host.Abort()
    End Sub
End Class

<Collection("Stand-ins")>
Public Class CoreTests

    Private Shared Function Connected() As CoreClientControl
        Dim auth As CoreAuthResponse = Nothing
        Return CoreHost.Connect(CoreHost.Key, auth)
    End Function

    <Fact>
    Public Sub ConnectsAndAuthenticatesAndRefusesAWrongKey()
        Dim auth As CoreAuthResponse = Nothing
        Dim statuses As New List(Of Boolean)
        ' The single True shows the connection was reported once, before the authentication reply
        ' arrived.
        Dim control = CoreHost.Connect(CoreHost.Key, auth, statuses)
        Assert.Equal({True}, statuses)
        Assert.False(auth.IsError)
        ' The station name comes from CoreData.xml for the key in Key.
        Assert.Equal("Rip Station 1", auth.Name)
        Assert.False(String.IsNullOrEmpty(auth.AuthToken))
        control.ShutdownWithWait(1000)

        ' The second client uses a key the service does not know: it still gets a reply, but one
        ' with AuthenticationFailed.
        Dim wrong = CoreHost.Connect("NOPE / 00:00", auth)
        Assert.Equal(ErrorCode.AuthenticationFailed, auth.ErrCode)
        Dim centers As CoreMachineCenterResponse = Nothing
        ' A client refused at login has no valid token, so every later call fails with
        ' InvalidAuthToken.
        Assert.False(wrong.MachineCenterInfo_GetAll(centers))
        Assert.Equal(ErrorCode.InvalidAuthToken, centers.ErrCode)
        wrong.Shutdown()
    End Sub

    <Fact>
    Public Sub ClientsShutDownWhileTheyOpenLeaveNoSessionOpen()
        ' Each client is shut down right after Start, while it is still opening. Twelve such
        ' clients are made.
        For i = 1 To 12
            Dim control As New CoreClientControl("VelvalinCore", CoreHost.Key)
            control.Start()
            control.Shutdown()
        Next
        Dim auth As CoreAuthResponse = Nothing
        ' A new client must still authenticate without error after all those abandoned opens.
        CoreHost.Connect(CoreHost.Key, auth).Shutdown()
        Assert.False(auth.IsError)
    End Sub

    <Fact>
    Public Sub ATokenEndedByStationLogOffIsRefused()
        ' Uses the raw duplex proxy instead of CoreClientControl, so the test holds the token
        ' itself and can reuse it after logging off.
        Dim client As New CoreClient(New InstanceContext(New CoreCallbackHandler()), "VelvalinCore")
        Dim token = client.AuthenticateStation(CoreHost.Key).AuthToken
        Assert.False(client.SetStationStatus(token, StationStatus.Online).IsError)
        client.StationLogOff(token)
        ' After StationLogOff the same token is refused, and a token the service never issued is
        ' refused in the same way.
        Assert.Equal(ErrorCode.InvalidAuthToken, client.SetStationStatus(token, StationStatus.Online).ErrCode)
        Assert.Equal(ErrorCode.InvalidAuthToken, client.MachineCenterInfo_GetAll("made-up").ErrCode)
        client.Abort()
    End Sub

    <Fact>
    Public Sub ListsMachineCenters()
        Dim control = Connected()
        Dim response As CoreMachineCenterResponse = Nothing
        Assert.True(control.MachineCenterInfo_GetAll(response))
        ' The centers and their order come from CoreData.xml.
        Assert.Equal({"Rip", "Scan", "Glue"}, response.MachineCenterList.Select(Function(m) m.MachineCenter))
        control.Shutdown()
    End Sub

    <Fact>
    Public Sub InsertsAndLooksUpUnitMasters()
        Dim control = Connected()
        Dim inserted As CoreResponse = Nothing
        Dim unit As New UnitMaster("077", 55501, 55502, 0, "JD", 0, "BF", "", 0, "Rip", "", "")
        Assert.True(control.UnitMaster_Insert(unit, inserted))

        Dim found As CoreUnitMasterResponse = Nothing
        Assert.True(control.UnitMaster_GetByInboundUnit(55501, found))
        Assert.Equal(55502, found.UnitMasterList.Single().OutboundUnit)
        ' The new record must be given a RecId above 5.
        Assert.True(found.UnitMasterList.Single().RecId > 5)
        ' The unit was inserted with inbound 55501 and outbound 55502. The pair 55502, 55501 finds
        ' it, but 55501 twice finds nothing, so both units must match.
        Assert.True(control.UnitMaster_GetByInboundAndOutboundUnit(55502, 55501, found))
        Assert.Single(found.UnitMasterList)
        Assert.True(control.UnitMaster_GetByInboundAndOutboundUnit(55501, 55501, found))
        Assert.Empty(found.UnitMasterList)
        Assert.True(control.UnitMaster_GetByDateRange(#12/2/2026#, #12/3/2026 11:30:00 AM#, found))
        ' Only the two seeded records inside the range are returned, in this order.
        Assert.Equal({10003L, 12345L}, found.UnitMasterList.Select(Function(u) u.OutboundUnit))
        control.Shutdown()
    End Sub

    <Fact>
    Public Sub InsertsFindsAndClosesAProductionRun()
        Dim control = Connected()
        Dim run As New ProductionRunMaster("090", "M9", "Rip", Now, Nothing, "Open", "0", "", 0, "BF", "", Now)
        Dim response As CoreResponse = Nothing
        Assert.True(control.ProductionRunMaster_Insert(run, response))

        Dim found As CoreProductionRunMasterResponse = Nothing
        ' The run is found by its run number together with its machine ID.
        Assert.True(control.ProductionRunMaster_GetByProdRunAndMachineID("090", "M9", found))
        Assert.Equal("Open", found.ProductionRunList.Single().Status)

        run.Status = "Closed"
        Assert.True(control.ProductionRunMaster_Update(run, response))
        control.ProductionRunMaster_GetByProdRunAndMachineID("090", "M9", found)
        Assert.Equal("Closed", found.ProductionRunList.Single().Status)

        ' Changing the machine ID makes Update miss, with RecordNotFound, so Update also finds the
        ' run by run number and machine ID.
        run.MachineID = "M8"
        Assert.False(control.ProductionRunMaster_Update(run, response))
        Assert.Equal(ErrorCode.RecordNotFound, response.ErrCode)
        control.Shutdown()
    End Sub

    <Fact>
    Public Sub LogsTicketsAndRefusesARepeatedNumber()
        Dim control = Connected()
        Dim response As CoreTicketLogResponse = Nothing
        ' A direction with no tickets gives NoItemsFoundInQuery instead of a zero or empty label
        ' number.
        Assert.False(control.TicketLog_GetHighestLabelNum("Sideways", response))
        Assert.Equal(ErrorCode.NoItemsFoundInQuery, response.ErrCode)

        Dim label As New VelvalinLabel("99999", "Oak", "4/4", "1", "2", "3", "4", "BF", "V", "W", "C", "D", "Outbound", "Rip", "M1")
        Dim inserted As CoreResponse = Nothing
        Assert.True(control.TicketLog_Insert(label, inserted))
        Assert.True(control.TicketLog_GetHighestLabelNum("Outbound", response))
        Assert.Equal("99999", response.LabelNum)
        ' Label numbers are compared as exact strings: "012345" finds a seeded ticket, while
        ' "12345" finds nothing.
        Assert.True(control.TicketLog_GetByLabelNum("012345", response))
        Assert.Equal("Maple-5/4-1C", response.TicketResponse.ItemCode)
        Assert.False(control.TicketLog_GetByLabelNum("12345", response))
        Assert.Equal(ErrorCode.NoItemsFoundInQuery, response.ErrCode)

        ' Inserting the same label a second time is refused with DuplicateRecord.
        Assert.False(control.TicketLog_Insert(label, inserted))
        Assert.Equal(ErrorCode.DuplicateRecord, inserted.ErrCode)
        control.Shutdown()
    End Sub

    <Fact>
    Public Sub ACallWithNoServiceGivesASocketFault()
        Dim auth As CoreAuthResponse = Nothing
        Dim statuses As New List(Of Boolean)
        ' "NoCore" is an endpoint with no service behind it. Connect still returns once
        ' AuthenticationChanged fires with a null payload, after a single False status.
        Dim control = CoreHost.Connect(CoreHost.Key, auth, statuses, "NoCore")
        Assert.Equal({False}, statuses)
        Assert.Null(auth)
        Dim response As CoreMachineCenterResponse = Nothing
        ' Later calls fail with SocketFault and a non-empty message instead of throwing.
        Assert.False(control.MachineCenterInfo_GetAll(response))
        Assert.Equal(ErrorCode.SocketFault, response.ErrCode)
        Assert.False(String.IsNullOrEmpty(response.ErrMsg))
    End Sub
End Class

Public Class CoreDataTests

    <Fact>
    Public Sub AntennaMastersCompareOnTheirSettings()
        ' a and b differ only in RecId and TimeStamp.
        Dim a As New AntennaMaster With {.RecId = 1, .StationName = "S1", .PortalName = "P1", .AntennaID = 1, .RFIDAntenna = 2, .TxPower = 30, .RxSensitivity = -60, .Enabled = True, .TagMgrTimeOut = 500, .TagMgrDupTime = 1000}
        Dim b As New AntennaMaster With {.RecId = 2, .StationName = "S1", .PortalName = "P1", .AntennaID = 1, .RFIDAntenna = 2, .TxPower = 30, .RxSensitivity = -60, .Enabled = True, .TagMgrTimeOut = 500, .TagMgrDupTime = 1000, .TimeStamp = #12/1/2026#}
        ' Compare and the = operator ignore RecId and TimeStamp, but a change to TxPower alone
        ' makes the two differ.
        Assert.True(AntennaMaster.Compare(a, b))
        Assert.True(a = b)
        b.TxPower = 29.5
        Assert.True(a <> b)
        ' ToString joins the settings with commas and leaves out RecId and TimeStamp.
        Assert.Equal("S1,P1,1,2,30,-60,True,500,1000", a.ToString())
    End Sub

    <Fact>
    Public Sub LabelsAndAuthResponsesPrintThemselves()
        Dim label As New VelvalinLabel("10002", "Oak", "4/4", "120", "80", "12", "10", "BF", "Hill", "Rip", "JD", "12/01/2026", "Outbound", "Rip", "M1")
        ' Each field is written as "name: value, ", so the text ends with a comma and a space.
        Assert.Equal("Ticket #: 10002, Item Code: Oak, Size: 4/4, LF: 120, BF: 80, PC: 12, Lengths: 10, Type: BF, Vendor: Hill, Work Center: Rip, " &
                     "Counted By: JD, Date: 12/01/2026, Direction: Outbound, Machine Center: Rip, Machine ID: M1, ", label.ToString())
        Assert.Equal("AuthToken: t1,  StationType: UnitMaster,  Name: Rip", New CoreAuthResponse("t1", "UnitMaster", "Rip").ToString())
        ' An error response prints its code after "ERR:" and its message after "ERR: ".
        Assert.Equal("ERR:SocketFault, ERR: down", New CoreAuthResponse(ErrorCode.SocketFault, "down").ToString())
    End Sub
End Class
