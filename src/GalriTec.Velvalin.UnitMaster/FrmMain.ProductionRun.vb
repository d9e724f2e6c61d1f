' Drives a production run on the unit-master screen: it starts or resumes a run for the configured
' machine center, opens outbound creation, handles clicks on inbound and outbound ticket tiles,
' and closes the run. StartProductionRun sets _currentMachineCenter and _currentProductionRun,
' which the outbound dialog, the unit master inserts and the end-of-run update all read. Outbound
' labels wait in PrintQueue until a tile click confirms them. At that point unit master rows and a
' ticket log are written through coreClient and the label is printed. Printing goes through
' BuildVelvalinLabel, which fills a ZPL template with SafeReplace-cleaned ticket fields and hands
' the text to _printerControl.
Imports RenleTro.Velvalin.Core
Imports RenleTro.Windows.Forms
Imports RenleTro.Logger
Imports uvc = RenleTro.Windows.Forms.ComboBoxControls
Imports DbAttribs = RenleTro.DbAttributes
Imports RenleTro.Ink
Imports System.Drawing.Printing
Imports RenleTro.Zebra.BarcodeEngine
Imports DevExpress.XtraEditors

Partial Public Class FrmMain
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Reuses the stored production run when the server still has it open on this machine center,
    ''' and otherwise creates the next one. It then clears the tile grids, switches to processing
    ''' and replays inbounds saved in configuration. Every failure path returns before SetState, so
    ''' the screen stays as it was.
    ''' </summary>
    Private Sub StartProductionRun()

        If (Not IsLicensed(GetType(FrmMain))) Then Return

        ' Machine centers are loaded on the first start only; if the list is still Nothing after
        ' loading, the start is abandoned without a message.
        If (_machineCenters Is Nothing) Then LoadMachineCenters()

        If (_machineCenters Is Nothing) Then
            Return
        End If

        Dim matchesMC = False
        ' The loop does not stop at the first match, so if several entries share the configured
        ' machine center, the last one becomes _currentMachineCenter.
        For Each mc As MachineCenter In _machineCenters

            If (mc.MachineCenter = App.Configuration.MachineCenter) Then
                matchesMC = True
                _currentMachineCenter = mc
            End If

        Next

        If (Not matchesMC) Then
            BigMessageBox.Show("Could not find the currently selected machine center machine center: " & App.Configuration.MachineCenter,
                           "Machine Center Error", System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Exclamation)

            Return
        End If

        Dim createdProdRun As Boolean = True

        Dim ProdRunResp As CoreProductionRunMasterResponse
        ' Run numbers are sent as text with a leading zero: with CurrentProductionRun = 41 this
        ' looks up "041" for the configured machine ID.
        coreClient.ProductionRunMaster_GetByProdRunAndMachineID("0" & App.Configuration.CurrentProductionRun.ToString(), App.Configuration.MachineID, ProdRunResp)

        If (Not (ProdRunResp.IsError) AndAlso Not (ProdRunResp.ProductionRunList Is Nothing) AndAlso ProdRunResp.ProductionRunList.Count > 0) Then
            ' The stored run is reused only when it is not Closed and belongs to the configured
            ' machine center. A closed run, a run from another center, an error or an empty list
            ' all fall through to creating a new run.
            If (ProdRunResp.ProductionRunList(0).Status <> "Closed" AndAlso ProdRunResp.ProductionRunList(0).MachineCenter = App.Configuration.MachineCenter) Then
                _currentProductionRun = ProdRunResp.ProductionRunList(0)
                lblProductionRun.Text = "Production Run: " + App.Configuration.CurrentProductionRun.ToString()

                createdProdRun = False
            End If
        End If

        ' A new run takes the next number: with CurrentProductionRun = 41 it is created as "042",
        ' with status Open, no close date and the current machine center's input quantity unit.
        If (createdProdRun) Then

            'Create a new Production Run

            _currentProductionRun = New ProductionRunMaster With {
                .ProdRun = "0" & (App.Configuration.CurrentProductionRun + 1).ToString(),
                .MachineID = App.Configuration.MachineID,
                .MachineCenter = App.Configuration.MachineCenter,
                .OpenDate = DateTime.Now,
                .CloseDate = Nothing,
                .Status = "Open",
                .InputMaterial = "0",
                .ItemCode = "",
                .MaterialAmtRequired = 0,
                .MaterialUM = _currentMachineCenter.InputQuantityUnit,
                .ProductSize = "",
                .TimeStamp = DateTime.Now
            }

            Dim insertResponse As CoreResponse

            coreClient.ProductionRunMaster_Insert(_currentProductionRun, insertResponse)

            If (insertResponse.IsError) Then
                BigMessageBox.Show("Failed to create new production run (previous: " & (App.Configuration.CurrentProductionRun + 1).ToString() & ") on selected Machine Center: " & App.Configuration.MachineID &
                                           " Error: " & insertResponse.ErrMsg, "Machine Center Error", System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Exclamation)

                Return

            Else
                ' The counter is advanced and written to configuration only after the insert
                ' succeeded, so a failed insert leaves the stored number unchanged and the next
                ' start tries the same run number again.
                App.Configuration.CurrentProductionRun = App.Configuration.CurrentProductionRun + 1

                App.Configuration.Write()

                lblProductionRun.Text = "Production Run: " + App.Configuration.CurrentProductionRun.ToString()

            End If

        End If

        ' Counters and both tile lists are reset before the saved inbounds are replayed, so the
        ' replay below starts from an empty grid and zero counts.
        SetState(SysState.Processing)
        tgInbound.Items.Clear()
        tgOutbound.Items.Clear()
        InboundCount = 0
        OutboundCount = 0
        TabControlMain.SelectedTabPage = tbpInboundOutbound
        btnStartProductionRun.Visible = False
        checkIfProdRunWasExitedWithInbounds()
    End Sub

    Private Sub OnStartProductionRunClick(ByVal sender As Object, ByVal e As EventArgs) Handles btnStartProductionRun.Click
        ' The caption changes before the work starts and is not restored here; on success
        ' StartProductionRun hides the button anyway.
        btnStartProductionRun.Text = "Starting Production Run"
        StartProductionRun()

    End Sub

    ''' <summary>
    ''' Opens the outbound dialog for the current run and needs at least one inbound tile. The label
    ''' number is fetched from the server only when nothing is queued for printing; otherwise the
    ''' CurrentLabelNum already held is passed on.
    ''' </summary>
    Private Sub OnOutboundClick(ByVal sender As Object, ByVal e As EventArgs) Handles btnCreateOutbound.Click

        If (Not IsLicensed(GetType(FrmMain))) Then Return

        Try

            If (tgInbound.Items.Count = 0) Then
                BigMessageBox.Show("No Inbounds, Please Create an Inbound to Create an Outbound", "No Inbounds", System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Exclamation)

                Return
            End If

            'GET THE CURRENT LABEL NUM HERE
            If (PrintQueue.Count = 0) Then
                Dim ResponseLabelNum As New CoreTicketLogResponse
                coreClient.TicketLog_GetHighestLabelNum("Outbound", ResponseLabelNum)
                ' Goes on when a label number came back, or when the server reports that no
                ' outbound ticket exists yet. A missing response, or a null number with any other
                ' error code, ends the click after logging.
                If ResponseLabelNum IsNot Nothing AndAlso (ResponseLabelNum.LabelNum IsNot Nothing OrElse ResponseLabelNum.ErrCode = ErrorCode.NoItemsFoundInQuery) Then
                    If (Not ResponseLabelNum.IsError OrElse ResponseLabelNum.ErrCode = ErrorCode.NoItemsFoundInQuery) Then
                        If ResponseLabelNum.ErrCode = ErrorCode.NoItemsFoundInQuery Then
                            ' With no outbound tickets yet, numbering starts at 1. Otherwise the
                            ' highest stored number plus one is used, e.g. "1207" gives 1208. A
                            ' blank number leaves CurrentLabelNum as it was.
                            CurrentLabelNum = 1
                        Else
                            If (Not String.IsNullOrWhiteSpace(ResponseLabelNum.LabelNum)) Then
                                CurrentLabelNum = Convert.ToInt32(ResponseLabelNum.LabelNum)
                                CurrentLabelNum = CurrentLabelNum + 1
                            End If
                        End If

                    Else
                        AppLogger.LogMsg(LogLevel.Error, "Failed to Get Current Label Num  Error: ({0}), Please Contact System Admin", ResponseLabelNum.ErrMsg)
                        BigMessageBox.Show("Failed to get Current Label Number. Close Program And Reopen. If This Message Happens Again, Contact A System Admin", "ERROR: Failed to Get Current Label Num", System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Error)
                        Return
                    End If
                Else
                    AppLogger.LogMsg(LogLevel.Error, "Failed to Get Current Label Num  Error: ({0}), Please Contact System Admin", ResponseLabelNum.ErrMsg)
                    BigMessageBox.Show("Failed to get Current Label Number. Close Program And Reopen. If This Message Happens Again, Contact A System Admin", "ERROR: Failed to Get Current Label Num", System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Error)
                    Return
                End If

            End If

            ' The dialog is modal and disposed when closed. Any exception in this handler,
            ' including one from converting a non-numeric label number, is only logged.
            Using Frm As New FrmOutboundCreate(Me, _currentMachineCenter, _currentProductionRun, CurrentLabelNum)
                Frm.ShowDialog()
            End Using

        Catch ex As Exception
            AppLogger.LogMsg(LogLevel.Exception, "Failed to Create Outbound, Exception: {0}", ex.Message)
        End Try

    End Sub

    ''' <summary>
    ''' Double-clicking an inbound tile looks up the ticket by the label number in the tile's first
    ''' element and shows it. On OK it reprints the ticket and records the label number in
    ''' _outboundEntries.
    ''' </summary>
    Private Sub OnInboundTicketDoubleClick(ByVal sender As Object, ByVal e As TileItemEventArgs) Handles tcInbound.ItemDoubleClick

        If (Not IsLicensed(GetType(FrmMain))) Then Return

        Try

            Dim tile As TileItem = e.Item
            Dim labelNum As String = tile.Elements(0).Text
            Dim itemCode As String = tile.Elements(1).Text

            Dim Response As CoreTicketLogResponse
            coreClient.TicketLog_GetByLabelNum(labelNum, Response)

            ' Either an error flag or a missing ticket aborts the click with a message.
            If (Response.IsError OrElse Response.TicketResponse Is Nothing) Then
                BigMessageBox.Show("Encountered Error When Trying to Retrieve a Ticket: " & Response.ErrMsg & ", Please Contact a System Admin",
                                   "ERROR: Failed to Get Current Label Num", System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.None)
                Return
            End If

            Using Frm As New FrmTicket(Response.TicketResponse, True)

                If (Frm.ShowDialog() = DialogResult.OK) Then

                    Dim labelStr As String = BuildVelvalinLabel(Response.TicketResponse)

                    _printerControl.SendLabelFormat(labelStr)

                    _outboundEntries.Add(Response.TicketResponse.LabelNum)

                End If

            End Using

        Catch ex As Exception
            AppLogger.LogMsg(LogLevel.Exception, "Failed to process the Inbound Tile Click, Exception: ({0})", ex.Message)
        End Try


    End Sub

    ''' <summary>
    ''' A click on an outbound tile either confirms a label still waiting in PrintQueue or, when the
    ''' label is not queued, fetches the saved ticket from the server and offers a reprint.
    ''' </summary>
    Private Sub OnOutboundTileClick(ByVal sender As Object, ByVal e As TileItemEventArgs) Handles tcOutbound.ItemClick

        If (Not IsLicensed(GetType(FrmMain))) Then Return

        Try

            Dim wasThere As Boolean = False

            Dim tile As TileItem = e.Item
            Dim labelNum As String = tile.Elements(0).Text
            Dim itemCode As String = tile.Elements(1).Text

            ' Labels are matched by label number against the tile's first element; the Exit For
            ' below ensures only the first match is handled.
            For Each queuedLabel As VelvalinLabel In PrintQueue

                If (queuedLabel.LabelNum = labelNum) Then
                    wasThere = True

                    Using Frm As New FrmTicket(queuedLabel, False)

                        If (Frm.ShowDialog() = DialogResult.OK) Then

                            'Create Outbound

                            'Create Transaction

                            'Update same old TicketLog

                            'Print Labels

                            PrintQueue.Remove(queuedLabel)

                            ' The label edited in the dialog replaces the queued one on both OK
                            ' and cancel, so edits survive a cancel.
                            PrintQueue.Add(Frm.mVelvalinLabel)

                            ' For each unit master, this records an inbound record under the
                            ' unit's InboundUnit. The outbound record under labelNum, the ticket
                            ' log and the print follow once, with the first unit whose inbound
                            ' record is accepted. Each step runs only if the previous one succeeded.
                            Dim outboundRecorded As Boolean = False
                            For Each Unit In _unitMasters

                                Dim mUnitMaster As New RenleTro.Velvalin.Core.UnitMaster(_currentProductionRun.ProdRun, Unit.InboundUnit, labelNum, 0, "", 0, _currentMachineCenter.InputQuantityUnit, "", 0, _currentMachineCenter.MachineCenter, "", "")
                                ' The outbound record uses labelNum both as its unit and as its
                                ' label, whereas the inbound record above uses the unit's
                                ' InboundUnit.
                                Dim mUnitMasterOut As New RenleTro.Velvalin.Core.UnitMaster(_currentProductionRun.ProdRun, labelNum, labelNum, 0, "", 0, _currentMachineCenter.InputQuantityUnit, "", 0, _currentMachineCenter.MachineCenter, "", "")
                                Dim UMResponse As CoreResponse

                                ' UnitMaster_Insert reports in two ways: a False return shows a
                                ' message and logs, while a True return whose response has IsError
                                ' set skips the unit without any message.
                                If (coreClient.UnitMaster_Insert(mUnitMaster, UMResponse)) Then

                                    If (Not (UMResponse.IsError)) Then
                                        If (Not outboundRecorded AndAlso coreClient.UnitMaster_Insert(mUnitMasterOut, UMResponse)) Then
                                            If (Not (UMResponse.IsError)) Then
                                                outboundRecorded = True

                                                Dim TLResponse As CoreResponse

                                                coreClient.TicketLog_Insert(queuedLabel, TLResponse)

                                                If (Not TLResponse.IsError) Then

                                                    Dim label As String = BuildVelvalinLabel(queuedLabel)

                                                    _printerControl.SendLabelFormat(label)

                                                    'Change Tile Color and remove it from the printQueue 
                                                    tile.AppearanceItem.Normal.BackColor = Color.DarkGreen
                                                    ' The dark green tile is the visible sign that this
                                                    ' label was recorded and printed.
                                                    PrintQueue.Remove(queuedLabel)

                                                Else
                                                    AppLogger.LogMsg(LogLevel.Error, "Encountered Error When Trying to Insert a Ticket Log for a Ticket that has already been printed/scanned/called Out: ({0})", TLResponse.ErrMsg)
                                                    BigMessageBox.Show("Encountered Error When Trying to Insert a Ticket Log for a Ticket that has already been printed/scanned/called Out: " & TLResponse.ErrMsg, "ERROR: Failed to Get Current Label Num", System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Error)
                                                End If
                                            End If
                                        End If

                                    End If

                                Else
                                    BigMessageBox.Show("Failed to Insert Unit Master in db, Error: " & UMResponse.ErrMsg, 0, MsgBoxStyle.Exclamation)
                                    AppLogger.LogMsg(LogLevel.Exception, "Failed to Insert Unit Master in db, Error: {0}", UMResponse.ErrMsg)
                                End If
                            Next

                        Else

                            'Add her in to the queue in the place of the old one
                            PrintQueue.Remove(queuedLabel)
                            PrintQueue.Add(Frm.mVelvalinLabel)

                        End If

                    End Using

                    ' PrintQueue was changed inside this loop, so the search ends here rather than
                    ' moving on through the changed collection.
                    Exit For
                End If
            Next

            ' A label that is not queued has already been processed. Its saved ticket is fetched
            ' and can only be reprinted; nothing is written to the database.
            If (Not wasThere) Then
                'Try to find the Tile
                Dim Response As CoreTicketLogResponse
                coreClient.TicketLog_GetByLabelNum(labelNum, Response)

                If (Response.IsError OrElse Response.TicketResponse Is Nothing) Then
                    BigMessageBox.Show("Encountered Error When Trying to Retrieve a Ticket: " & Response.ErrMsg, "ERROR: Failed to Get Current Label Num", System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.None)
                    Return
                End If

                Using Frm As New FrmTicket(Response.TicketResponse, True)

                    If (Frm.ShowDialog() = DialogResult.OK) Then
                        Dim label As String = BuildVelvalinLabel(Response.TicketResponse)

                        _printerControl.SendLabelFormat(label)

                    End If

                End Using
            End If

        Catch ex As Exception
            AppLogger.LogMsg(LogLevel.Exception, "Failed to process the Outbound Tile Click, Exception: ({0})", ex.Message)
        End Try


    End Sub

    ''' <summary>
    ''' InboundList holds comma-separated label numbers kept in configuration. Each entry is fed
    ''' back, untrimmed, through ProcessScannedUnit, so "A1,A2" replays two scans. A null, empty or
    ''' whitespace list does nothing.
    ''' </summary>
    Public Sub checkIfProdRunWasExitedWithInbounds()
        If (Not String.IsNullOrWhiteSpace(App.Configuration.InboundList)) Then
            Dim InboundList = App.Configuration.InboundList.Split(","c).ToList()

            For Each labelNum As String In InboundList
                ProcessScannedUnit(labelNum)
            Next

        End If

    End Sub

    ''' <summary>
    ''' Concatenation builds the ZPL format text, then String.Format fills {0} to {11} in the order
    ''' of the final arguments, each passed through SafeReplace. Any exception is swallowed and
    ''' Nothing is returned.
    ''' </summary>
    Public Function BuildVelvalinLabel(ByVal VelvalinLabel As VelvalinLabel) As String

        Try

            Dim build = "^XA" &
                        "~TA000" &
                        "~JSN" &
                        "^LT599" &
                        "^MNW" &
                        "^MTT" &
                        "^MMT" &
                        "^MD18" &
                        "^PON" &
                        "^PMN" &
                        "^LH000,000" &
                        "^JMA" &
                        "^PR4,4" &
                        "^FT480,1464^A0I,56,32^FH\^FD{0}^FS" &
                        "^FT40,204^A0N,56,43^FH\^FD{1}^FS" &
                        "^FT40,420^A0N,56,43^FH\^FD{2}^FS" &
                        "^FT40,404^BY4^BCI,144,Y,N^FH\^FD>;{3}^FS"

            ' Item codes containing "knots" or "splits", in any letter case, get an extra line
            ' showing the BF value ({4}).
            If (VelvalinLabel.ItemCode.ToLower().Contains("knots") OrElse
                VelvalinLabel.ItemCode.ToLower().Contains("splits")) Then

                build += "^FT480,660^A0I,56,32^FH\^FD{4}^FS"

            End If

            ' The bottom line starts with the type ({11}), followed by the measures that type
            ' calls for. For example, Type "HDWP" with BF "120" and LF "300" prints "HDWP 120 /
            ' 300". Types not listed print BF, LF, PC and lengths.
            Select Case VelvalinLabel.Type
                Case "BF"
                    build += "^FT40,108^A0N,69,79^FH\^FD{11} {4}^FS"
                Case "LF"
                    build += "^FT40,108^A0N,69,79^FH\^FD{11} {3}^FS"
                Case "PC"
                    build += "^FT40,108^A0N,69,79^FH\^FD{11} {5}^FS"
                Case "Lengths"
                    build += "^FT40,108^A0N,69,79^FH\^FD{11} {6}^FS"
                Case "HDWP"
                    build += "^FT40,108^A0N,69,79^FH\^FD{11} {4} / {3}^FS"
                Case "RDC-PC"
                    build += "^FT40,108^A0N,69,79^FH\^FD{11} {4} / {3} / {5}^FS"
                Case "RDC-Lengths"
                    build += "^FT40,108^A0N,69,79^FH\^FD{11} {4} / {3} / {5} / {6}^FS"
                Case "Base"
                    build += "^FT40,108^A0N,69,79^FH\^FD{11} {4} {3} {5} {6}^FS"
                Case Else
                    build += "^FT40,108^A0N,69,79^FH\^FD{11} {4} {3} {5} {6} ^FS"
            End Select

            ' Ends the format with the counted-by and date fields ({9}/{10}) and a print quantity
            ' of one label.
            build += "^FT620,1498^A0I,46,31^FH\^FD{9}/{10}^FS" &
                     "^PQ1, 0,1,Y" &
                     "^XZ"

            Return String.Format(build, SafeReplace(VelvalinLabel.LabelNum), SafeReplace(VelvalinLabel.ItemCode), SafeReplace(VelvalinLabel.ProductSize), SafeReplace(VelvalinLabel.LF), SafeReplace(VelvalinLabel.BF),
                                 SafeReplace(VelvalinLabel.PC), SafeReplace(VelvalinLabel.Lengths), SafeReplace(VelvalinLabel.Vendor), SafeReplace(VelvalinLabel.WorkCenter), SafeReplace(VelvalinLabel.CountedBy),
                                 SafeReplace(VelvalinLabel.DateField), SafeReplace(VelvalinLabel.Type))

        Catch ex As Exception

        End Try

        Return Nothing

    End Function

    ''' <summary>
    ''' Replaces ^ and ~, the characters that start ZPL commands, with dots so a field value is not
    ''' read as a command; for example "2^4" becomes "2.4". Null or empty input gives an empty
    ''' string.
    ''' </summary>
    Public Function SafeReplace(value As String) As String
        If String.IsNullOrEmpty(value) Then
            Return String.Empty
        End If
        Return value.Replace("^"c, "."c).Replace("~"c, "."c)
    End Function

    ''' <summary>
    ''' Sets the close date, Closed status and timestamp on the current run, then updates it on the
    ''' server. The local object keeps these values even if the update fails. Only a successful
    ''' update moves the screen to the summary state; otherwise a message is shown and the state is
    ''' unchanged.
    ''' </summary>
    Private Sub OnEndProdRunClick(ByVal sender As Object, ByVal e As EventArgs) Handles btnEndProdRun.Click

        If (Not IsLicensed(GetType(FrmMain))) Then Return

        _currentProductionRun.CloseDate = Date.Now()
        _currentProductionRun.Status = "Closed"
        _currentProductionRun.TimeStamp = DateTime.Now
        Dim updateResponse As CoreResponse
        coreClient.ProductionRunMaster_Update(_currentProductionRun, updateResponse)

        If (updateResponse.IsError) Then
            BigMessageBox.Show("Failed to close current production run (previous: " & (App.Configuration.CurrentProductionRun + 1).ToString() & ") on selected Machine Center: " & App.Configuration.MachineID &
                                           " Error: " & updateResponse.ErrMsg, "Machine Center Error", System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Exclamation)

            Return

        Else
            SetState(SysState.Summary)

        End If

    End Sub


End Class
