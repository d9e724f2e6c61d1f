' Keeps the form's link to the Core client and builds the unit-relationship tree from search
' results. ConnectCore creates a CoreClientControl and subscribes to its two events, whose
' handlers re-post themselves to the UI thread and recolor lblCoreStatus.
' OnConnectionStatusChanged stores mCoreConnected, which OnAuthenticationChanged then reads. The
' search button asks the Core for records by ticket number or by date range and passes them to
' PopulateTree, which recurses through AddChildNodes. Clicking a node that holds a five- or
' six-digit number looks up its ticket, shows FrmTicket, and sends a label to the printer on OK.
#Region "Imports"

Imports RenleTro.Database
Imports RenleTro.Velvalin.Core
Imports Renletro.Licensing
Imports RenleTro.Logger
Imports RenleTro.Threading
Imports RenleTro.Windows.Forms
Imports RenleTro.Zebra.BarcodeEngine
Imports DevExpress.Utils.VisualEffects
Imports DevExpress.XtraEditors
Imports System.Drawing.Imaging
Imports System.Text.RegularExpressions
Imports Westwind.Utilities
Imports Newtonsoft.Json

#End Region

Partial Public Class FrmMain
    Inherits Form

#Region "Core Communication"

    ''' <summary>
    ''' Any earlier client is shut down and given 500 ms before a new one is built from the
    ''' configured endpoint and the given token. Handlers are attached before Start, so status
    ''' changes raised once the client runs reach this form. Exceptions are only logged, which
    ''' leaves coreClient as Nothing or not started.
    ''' </summary>
    Private Sub ConnectCore(token As String)
        Try
            If Not IsNothing(coreClient) Then
                coreClient.Shutdown()
                Threading.Thread.Sleep(500)

                coreClient = Nothing
            End If

            AppLogger.LogMsg(LogLevel.Info, "FrmMain.ConnectCore: [{0}] is connecting to [{1}]", Me.Name, App.Configuration.CoreEndPointName)
            coreClient = New CoreClientControl(App.Configuration.CoreEndPointName, token)
            AddHandler coreClient.ConnectionStatusChanged, AddressOf OnConnectionStatusChanged
            AddHandler coreClient.AuthenticationChanged, AddressOf OnAuthenticationChanged

            AppLogger.LogMsg(LogLevel.Info, "FrmMain.ConnectCore: Core engine is starting..")
            coreClient.Start()
        Catch ex As Exception
            AppLogger.LogMsg(LogLevel.Error, "FrmMain.ConnectCore: Encountered an exception: [{0}]", ex.Message & vbNewLine & ex.ToString)
        End Try
    End Sub
    ''' <summary>
    ''' The handlers are removed first, so events raised while the client shuts down no longer reach
    ''' the form. Because of that, the label is set to offline here directly. The Sleep blocks the
    ''' calling thread for 2500 ms between the two shutdown calls.
    ''' </summary>
    Private Sub DisconnectCore()
        Try
            If Not IsNothing(coreClient) Then
                RemoveHandler coreClient.ConnectionStatusChanged, AddressOf OnConnectionStatusChanged
                RemoveHandler coreClient.AuthenticationChanged, AddressOf OnAuthenticationChanged
                coreClient.ShutdownWithWait(2000)
                Threading.Thread.Sleep(2500)
                coreClient.Shutdown()
            End If
            coreClient = Nothing

            ' lblCoreStatus.Tag must hold a format string with a {0} slot, for example "Core: {0}"
            ' gives "Core: N/A". A Tag of Nothing throws here, and the Catch logs it.
            lblCoreStatus.Text = String.Format(lblCoreStatus.Tag.ToString, "N/A")
            lblCoreStatus.BackColor = Color.Red
            lblCoreStatus.ForeColor = Color.White
            ActivityLogger.Log("Core is offline.")
        Catch ex As Exception
            AppLogger.LogMsg(LogLevel.Error, "FrmMain.DisconnectCore: Encountered an exception: [{0}]", ex.Message & vbNewLine & ex.ToString)
        End Try
    End Sub
    ''' <summary>
    ''' A call from another thread posts itself back through BeginInvoke and returns at once, so all
    ''' label and state work runs on the UI thread. A payload of Nothing is treated as a SocketFault
    ''' error.
    ''' </summary>
    Private Sub OnAuthenticationChanged(sender As Object, payload As CoreAuthResponse)
        Try
            If Me.InvokeRequired() Then
                Me.BeginInvoke(New CoreClientControl.AuthenticationChangedDelegate(AddressOf OnAuthenticationChanged), New Object() {sender, payload})
            Else
                If IsNothing(payload) Then
                    payload = New CoreAuthResponse(ErrorCode.SocketFault, "CoreClient was unable to authenticate.. - Most likely it got disconnected from the core.")
                End If
                AppLogger.LogMsg(LogLevel.Info, "FrmMain.HandleCoreClientAuthenticationChanged: IsError=[{0}]", payload.ErrMsg.ToString())

                ' mCoreConnected is set by OnConnectionStatusChanged. While it is False the hint
                ' is appended to ErrMsg, whether or not the payload is an error.
                If mCoreConnected = False Then
                    payload.ErrMsg += "Check to see that the Core application is running in a standalone mode on this system."
                End If

                ' _isLoaded follows the outcome of the last authentication.
                _isLoaded = Not payload.IsError
                If _isLoaded Then
                    ' The label color stands in for the previous state, so "online" is logged only
                    ' on a change from another color.
                    If (Me.lblCoreStatus.BackColor <> Color.LimeGreen) Then
                        ActivityLogger.Log("Core is online.")
                    End If

                    ' Only the first successful login after Startup moves the system on. Later
                    ' logins leave the current state alone.
                    If (_currentState = SysState.Startup) Then
                        ' When we start up, after the Core has logged in, we want to go immediately to production.
                        SetState(SysState.WaitingForProductionRun)
                    End If

                    lblCoreStatus.Text = "Core is online.."
                    lblCoreStatus.BackColor = Color.LimeGreen
                    lblCoreStatus.ForeColor = Color.Black

                    Dim msg As String = "The Core is ONLINE." & vbNewLine & "This desktop app is connected to [" & App.Configuration.StationName & "]."
                    ' Each successful authentication writes an Information entry with event id 1
                    ' under elog.Source.
                    System.Diagnostics.EventLog.WriteEntry(elog.Source, msg, EventLogEntryType.Information, 1)
                Else
                    ' Failure branch: the label turns red and an event-log Warning is written with
                    ' the same event id 1.
                    If (Me.lblCoreStatus.BackColor <> Color.Red) Then
                        ActivityLogger.Log("Core is offline.")
                    End If

                    lblCoreStatus.Text = String.Format(lblCoreStatus.Tag.ToString, "N/A")
                    lblCoreStatus.BackColor = Color.Red
                    lblCoreStatus.ForeColor = Color.White

                    ActivityLogger.Log("Core is offline.")

                    Dim msg As String = "The Core is OFFLINE." & vbNewLine & "This desktop app is NOT connected to [" & App.Configuration.StationName & "]."
                    System.Diagnostics.EventLog.WriteEntry(elog.Source, msg, EventLogEntryType.Warning, 1)
                End If
            End If
        Catch ex As Exception
            AppLogger.LogMsg(LogLevel.Error, "FrmMain.HandleCoreClientAuthenticationChanged: Encountered an exception: [{0}]", ex.Message & vbNewLine & ex.ToString)
        End Try
    End Sub
    ''' <summary>
    ''' This is used to update the Core Status element to indicate
    ''' the visible connectivity state..
    ''' </summary>
    Private Sub OnConnectionStatusChanged(sender As Object, payload As Boolean)
        ' Same marshalling pattern as OnAuthenticationChanged: a call from another thread re-posts
        ' to the UI thread through BeginInvoke and returns.
        Try
            If Me.InvokeRequired() Then
                Me.BeginInvoke(New CoreClientControl.ConnectionStatusChangedDelegate(AddressOf OnConnectionStatusChanged), New Object() {sender, payload})
            Else
                AppLogger.LogMsg(LogLevel.Info, "FrmMain.HandleConnectionStatusChanged: IsConnected=[{0}]", payload.ToString())

                ' Stored before the label update so that later authentication callbacks can tell
                ' whether the socket is up.
                Me.mCoreConnected = payload

                If mCoreConnected Then
                    If (Me.lblCoreStatus.BackColor <> Color.LimeGreen) Then
                        ActivityLogger.Log("Core is online.")
                    End If
                    lblCoreStatus.Text = String.Format(lblCoreStatus.Tag.ToString, "ONLINE")
                    lblCoreStatus.BackColor = Color.LimeGreen
                    lblCoreStatus.ForeColor = Color.Black
                Else
                    If (Me.lblCoreStatus.BackColor <> Color.Red) Then
                        ActivityLogger.Log("Core is offline.")
                    End If
                    lblCoreStatus.Text = String.Format(lblCoreStatus.Tag.ToString, "N/A")
                    lblCoreStatus.BackColor = Color.Red
                    lblCoreStatus.ForeColor = Color.White
                End If
            End If
        Catch ex As Exception
            AppLogger.LogMsg(LogLevel.Error, "FrmMain.HandleConnectionStatusChanged: Encountered an exception: [{0}]", ex.Message & vbNewLine & ex.ToString)
        End Try
    End Sub

#End Region
    ''' <summary>
    ''' A zero total returns "N/A" instead of dividing. With Integer arguments VB's / gives a
    ''' Double, so part 1 and total 3 gives 33.333…, formatted as "33.33%" using the current
    ''' culture's decimal separator.
    ''' </summary>
    Public Function GetPercentageString(part As Integer, total As Integer) As String
        If total = 0 Then
            Return "N/A"
        Else
            Return (part / total * 100).ToString("F2") & "%"
        End If
    End Function

    ''' <summary>
    ''' Input must not be Nothing, because Length is read first. Only text made of digits passes,
    ''' so CLng converts it unchanged.
    ''' </summary>
    Public Function IsFiveOrSixDigitNumber(input As String) As Boolean
        ' For example "01234" and "123456" pass, while "1234", "1234567" and "12a45" fail.
        If input.Length = 5 OrElse input.Length = 6 Then
            If input.All(AddressOf Char.IsDigit) Then
                Return True
            End If
        End If
        Return False
    End Function


    ''' <summary>
    ''' A non-blank ticket box selects lookup by inbound unit, and a blank one selects lookup by the
    ''' date range. Any exception, including one from a coreClient of Nothing, is only logged.
    ''' </summary>
    Private Sub OnSearchClick(sender As Object, e As EventArgs) Handles btnSearch.Click
        Try
            If Not String.IsNullOrWhiteSpace(txTicketNum.Text) Then
                If IsFiveOrSixDigitNumber(txTicketNum.Text) Then
                    Dim response As CoreUnitMasterResponse
                    ' The call is given response to fill. If response stays Nothing, reading
                    ' IsError below throws and the Catch logs it.
                    coreClient.UnitMaster_GetByInboundUnit(CLng(txTicketNum.Text), response)

                    ' A result that has no error but a list of Nothing shows nothing and leaves
                    ' the tree as it was.
                    If Not response.IsError AndAlso response.UnitMasterList IsNot Nothing Then
                        If response.UnitMasterList.Count > 0 Then
                            PopulateTree(response.UnitMasterList)
                        Else
                            BigMessageBox.Show($"No Search Result found in database with Ticket# {vbNewLine} {vbNewLine}", "Hmmm", MessageBoxButtons.OK, MessageBoxIcon.Exclamation, MessageBoxDefaultButton.Button1, 0)
                        End If
                    ElseIf response.IsError Then
                        BigMessageBox.Show("Server Error: " & response.ErrMsg, 0, MessageBoxButtons.OK)
                    End If
                Else
                    BigMessageBox.Show($"Invalid Input with Ticket# {vbNewLine} {vbNewLine}", "Hmmm", MessageBoxButtons.OK, MessageBoxIcon.Exclamation, MessageBoxDefaultButton.Button1, 0)
                End If
            Else
                Dim sDate As DateTime = dtpStartDate.Value
                Dim eDate As DateTime = dtpEndDate.Value

                Dim response As CoreUnitMasterResponse
                coreClient.UnitMaster_GetByDateRange(sDate, eDate, response)

                If Not response.IsError AndAlso response.UnitMasterList IsNot Nothing Then
                    If response.UnitMasterList.Count > 0 Then
                        ' The output-process filter applies only when an item is selected. An
                        ' empty date-range result, unlike the ticket search, shows no message and
                        ' leaves the old tree in place.
                        If Not String.IsNullOrWhiteSpace(cbOutputProcess.SelectedItem) Then
                            response.UnitMasterList = response.UnitMasterList.Where(Function(unitmaster) unitmaster.OutputProcess = cbOutputProcess.SelectedItem).ToList()
                        End If
                        PopulateTree(response.UnitMasterList)
                    End If
                ElseIf response.IsError Then
                    BigMessageBox.Show("Server Error: " & response.ErrMsg, 0, MessageBoxButtons.OK)
                End If
            End If
        Catch ex As Exception
            AppLogger.LogMsg(LogLevel.Error, "UnitMaster Search Exception: {0}", ex.Message & vbNewLine & ex.ToString())
        End Try
    End Sub

    ''' <summary>
    ''' Reacts only to left clicks that land inside the node's own bounds. It looks up the first
    ''' standalone run of five or six digits in the node text.
    ''' </summary>
    Private Sub OnTreeNodeMouseClick(sender As Object, e As TreeNodeMouseClickEventArgs) Handles treeUnitRelationships.NodeMouseClick
        If e.Button = MouseButtons.Left Then
            If e.Node.Bounds.Contains(e.Location) Then
                Dim nodeLabelNumber As String = e.Node.Text
                Dim ticketNumberPattern As New Regex("\b\d{5,6}\b")
                Dim match As Match = ticketNumberPattern.Match(nodeLabelNumber)
                If match.Success AndAlso coreClient IsNot Nothing Then

                    ' Convert to padded five-digit format
                    nodeLabelNumber = Integer.Parse(match.Value).ToString()
                    ' Integer.Parse drops leading zeros before padding. For example "001234"
                    ' becomes 1234 and then "01234".
                    nodeLabelNumber = nodeLabelNumber.PadLeft(5, "0"c)
                    Dim resp As CoreTicketLogResponse
                    coreClient.TicketLog_GetByLabelNum(nodeLabelNumber, resp)
                    If Not resp.IsError AndAlso
                        resp.TicketResponse IsNot Nothing Then

                        ' The dialog is disposed when the Using block ends, and a label is printed
                        ' only when the dialog returns OK.
                        Using ticketForm As New FrmTicket(resp.TicketResponse, True)
                            If ticketForm.ShowDialog() = DialogResult.OK Then
                                Dim labelFormatString As String = BuildVelvalinLabel(resp.TicketResponse)
                                _printerControl.SendLabelFormat(labelFormatString)
                            End If
                        End Using
                    Else
                        ' Second attempt with six-digit padding, for example "01234" becomes
                        ' "001234". On failure the message shows this six-digit form and the
                        ' second lookup's ErrMsg.
                        nodeLabelNumber = nodeLabelNumber.PadLeft(6, "0"c)
                        coreClient.TicketLog_GetByLabelNum(nodeLabelNumber, resp)
                        If Not resp.IsError AndAlso resp.TicketResponse IsNot Nothing Then
                            Using ticketForm As New FrmTicket(resp.TicketResponse, True)
                                If ticketForm.ShowDialog() = DialogResult.OK Then
                                    Dim labelFormatString As String = BuildVelvalinLabel(resp.TicketResponse)
                                    _printerControl.SendLabelFormat(labelFormatString)
                                End If
                            End Using
                        Else
                            BigMessageBox.Show("Failed Ticket Lookup: " & nodeLabelNumber & vbNewLine & "Error: " & resp.ErrMsg, "Hmmm", MessageBoxButtons.OK, MessageBoxIcon.None, MessageBoxDefaultButton.Button1, 0)
                        End If
                    End If
                End If
            End If
        End If
    End Sub
    ''' <summary>
    ''' The tree is cleared first, so every search replaces what was shown before.
    ''' </summary>
    Private Sub PopulateTree(list As List(Of RenleTro.Velvalin.Core.UnitMaster))
        treeUnitRelationships.Nodes.Clear()

        ' Groups records by inbound unit so each unit's outgoing links come from one lookup.
        Dim connectionsDictionary As New Dictionary(Of Long, List(Of RenleTro.Velvalin.Core.UnitMaster))

        ' A unit with several outgoing links ends up with one list holding all of its records.
        For Each record In list
            If Not connectionsDictionary.ContainsKey(record.InboundUnit)
                connectionsDictionary(record.InboundUnit) = New List(Of RenleTro.Velvalin.Core.UnitMaster)
            End If
            connectionsDictionary(record.InboundUnit).Add(record)
        Next

        'find root connections 
        For Each rootConnector In list.Where(Function(u) u.InboundUnit = u.OutboundUnit)


            ' A root is a record whose InboundUnit equals its OutboundUnit. Its node uses the unit
            ' number as both key and text.
            Dim inboundKey As String = rootConnector.InboundUnit.ToString()
            Dim outboundKey As String = rootConnector.OutboundUnit.ToString()
            Dim topLevelNode As TreeNode = treeUnitRelationships.Nodes.Add(inboundKey, inboundKey)
            ' Each root gets a new visited set, so a unit can appear under more than one root but
            ' only once within a root's subtree. For example, the records (100,100), (100,200) and
            ' (200,300) produce 100, then 200, then 300.
            AddChildNodes(topLevelNode, outboundKey, connectionsDictionary, New HashSet(Of Long))
        Next
    End Sub

    ''' <summary>
    ''' Walks depth-first from unitNumber through its recorded outgoing links and adds one child
    ''' node for each new outbound unit. A unit with no record under its own number ends the branch.
    ''' </summary>
    Private Sub AddChildNodes(parentNode As TreeNode, unitNumber As Long, connectionsDictionary As Dictionary(Of Long, List(Of RenleTro.Velvalin.Core.UnitMaster)), visited As HashSet(Of Long))
        If connectionsDictionary.ContainsKey(unitNumber)
            For Each unitConnection In connectionsDictionary(unitNumber)

                Dim inboundKey As String = unitConnection.InboundUnit.ToString()
                Dim outboundKey As String = unitConnection.OutboundUnit.ToString()

                ' Self-links are skipped because they already became roots. The visited set is
                ' shared across the whole walk, so a unit reached by two paths is placed only
                ' where it is first met, and cycles stop there.
                If Not visited.Contains(outboundKey) AndAlso inboundKey <> outboundKey Then
                    visited.Add(outboundKey)
                    Dim childNode As TreeNode = parentNode.Nodes.Add(outboundKey, outboundKey)
                    AddChildNodes(childNode, outboundKey, connectionsDictionary, visited)
                End If
            Next
        End If
    End Sub

    ''' <summary>
    ''' SetState takes these values. The only move shown here is from Startup to
    ''' WaitingForProductionRun after the first successful authentication.
    ''' </summary>
    Public Enum SysState As Integer
        Startup = 0
        WaitingForProductionRun = 1
        Processing = 2
        Summary = 3
        Menu = 4
        Fault = 5
    End Enum

End Class
