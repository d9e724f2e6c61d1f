' Connects the form to the label printer, a barcode scanner engine and an optional serial barcode
' repeater, shows their status in two labels, and turns each scan into a unit master record.
' Scanner and printer events can arrive off the UI thread, so each handler re-posts itself with
' BeginInvoke before it touches controls or form state. A scan then flows from OnBarcodeRead into
' ProcessScannedUnit, which either fills the ticket box or looks up or inserts the unit through
' coreClient and caches it in _unitMasters. The printer handlers share _printerControl, and the
' scanner handlers share _barcodeEngine and _activeScanner. StopBarcodeScanning needs a prior
' StartBarcodeScanning, since it dereferences _barcodeEngine directly.
Imports System.IO.Ports
Imports DevExpress.XtraEditors
Imports RenleTro
Imports RenleTro.Communications
Imports RenleTro.DBData
Imports RenleTro.Velvalin
Imports RenleTro.Velvalin.Core
Imports RenleTro.Logger
Imports RenleTro.Windows.Forms
Imports RenleTro.Zebra.BarcodeEngine


Partial Public Class FrmMain
    Inherits System.Windows.Forms.Form


#Region "Label Printing Objects"



#End Region

#Region "System State"

#End Region

#Region "Misc Private Form Level Objects"

    ''' <summary>
    ''' Core service client used by ProcessScannedUnit; while it is Nothing, scans made in the
    ''' Processing state do nothing.
    ''' </summary>
    Private coreClient As CoreClientControl

#End Region

#Region "Barcode Variables"

#End Region

#Region "Controls"

#End Region

#Region "Label Printer Control"

    ''' <summary>
    ''' Removes all four printer handlers first, so no status or print callbacks reach the form
    ''' during teardown. It then shuts down in three escalating steps: a waited shutdown, a second
    ''' wait, and finally a plain Shutdown if the control still reports running. Any exception is
    ''' logged rather than raised.
    ''' </summary>
    Private Sub DisconnectPrinter()

        Try

            RemoveHandler _printerControl.ConnectionStatusChanged, New PrinterControl.ConnectionStatusChangedDelegate(AddressOf OnPrinterConnectionStatusChanged)

            RemoveHandler _printerControl.LabelPrinted, New PrinterControl.LabelPrintedDelegate(AddressOf OnLabelPrinted)

            RemoveHandler _printerControl.PrintQueueEmpty, New PrinterControl.PrintQueueEmptyDelegate(AddressOf OnPrintQueueEmpty)

            RemoveHandler _printerControl.StatusChange, New PrinterControl.StatusChangeDelegate(AddressOf OnPrinterStatusChange)

            If _printerControl IsNot Nothing Then _printerControl.ShutdownWithWait(2000)

            ' Waits once more, up to 2.5 s plus 500 ms, for the control to report it has shut down.
            If _printerControl IsNot Nothing AndAlso _printerControl.WaitForShutdown(2500) = False Then
                Threading.Thread.Sleep(500)
            End If

            ' Last resort: the control is stopped without waiting if the two waits above did not
            ' end it.
            If _printerControl IsNot Nothing AndAlso _printerControl.IsRunning = True Then _printerControl.Shutdown()

            _printerControl = Nothing

        Catch ex As Exception

            AppLogger.LogMsg(Logger.LogLevel.Error, "{0} Error: {1}", Text, ex.Message & vbCrLf & ex.ToString())

        End Try

    End Sub

    ''' <summary>
    ''' BeginInvoke queues the call on the UI thread and returns at once, so the printer's thread
    ''' never blocks on the form.
    ''' </summary>
    Private Sub OnPrinterConnectionStatusChanged(ctrl As PrinterControl, connected As Boolean)

        If Me.InvokeRequired Then

            Me.BeginInvoke(New PrinterControl.ConnectionStatusChangedDelegate(AddressOf OnPrinterConnectionStatusChanged), ctrl, connected)

            Return

        End If

        RefreshPrinterStatus()

    End Sub

    ''' <summary>
    ''' On the UI thread this repaints the status label. While the printer is Idle or PrintingLabel
    ''' it also reads the printer's serial number and MAC and passes them to ConnectCore. For
    ''' example, serial "S1" and MAC "M1" give "S1 / M1". That happens on every such status event,
    ''' not only the first.
    ''' </summary>
    Private Sub OnPrinterStatusChange(ctrl As PrinterControl, ctrlState As PrinterControl.CtrlState)


        Try
            If Me.InvokeRequired Then

                Me.BeginInvoke(New PrinterControl.StatusChangeDelegate(AddressOf OnPrinterStatusChange), ctrl, ctrlState)

            Else

                UpdatePrinterStatusLabel(ctrlState)

                If ctrlState = PrinterControl.CtrlState.Idle Or ctrlState = PrinterControl.CtrlState.PrintingLabel Then

                    _printerSerialNumber = _printerControl.PrinterSerialNbr

                    _printerMacAddress = _printerControl.PrinterMAC

                    ConnectCore(_printerSerialNumber & " / " & _printerMacAddress)

                End If

            End If

        Catch ex As Exception

            AppLogger.LogMsg(Logger.LogLevel.Warn, "Error: {0}", ex.Message & vbCrLf & ex.ToString)

        End Try

    End Sub


    ''' <summary>
    ''' Maps a printer state to label text and colours; every Select branch, Else included, assigns
    ''' all three values, so the defaults above never reach the label. The label shares
    ''' lblPrinterStatus with RefreshPrinterStatus, so whichever runs last decides what is shown.
    ''' </summary>
    Private Sub UpdatePrinterStatusLabel(PrinterState As PrinterControl.CtrlState)

        Try

            Dim StatusText = "Starting"

            Dim TextColor As Color = Color.Black

            Dim BGColor As Color = Color.Yellow

            Select Case PrinterState

                Case PrinterControl.CtrlState.Initializing

                    StatusText = "Starting"

                    TextColor = Color.Black

                    BGColor = Color.Yellow


                Case PrinterControl.CtrlState.Stopped

                    StatusText = "Stopped"

                    TextColor = Color.White

                    BGColor = Color.Red


                Case PrinterControl.CtrlState.Faulted

                    StatusText = "Fault"

                    TextColor = Color.White

                    BGColor = Color.Red


                Case PrinterControl.CtrlState.Idle

                    StatusText = "Idle"

                    TextColor = Color.Black

                    BGColor = Color.LightGreen


                Case PrinterControl.CtrlState.PrintingLabel

                    StatusText = "Printing"

                    TextColor = Color.Black

                    BGColor = Color.Green


                Case Else

                    StatusText = "Unknown"

                    TextColor = Color.White

                    BGColor = Color.Red

            End Select

            lblPrinterStatus.Text = "Printer Status: " & StatusText

            lblPrinterStatus.ForeColor = TextColor

            lblPrinterStatus.BackColor = BGColor

        Catch ex As Exception

            AppLogger.LogMsg(Logger.LogLevel.Error, "{0} Error: {1}", Text, ex.Message & vbCrLf & ex.ToString())

        End Try

    End Sub

    ''' <summary>
    ''' A missing printer control counts as disconnected. Unlike RefreshBarcodeStatus, this writes
    ''' an activity log entry on every call, even when the state has not changed.
    ''' </summary>
    Private Sub RefreshPrinterStatus()

        Try

            Dim connected As Boolean = False


            If _printerControl IsNot Nothing Then connected = _printerControl.IsConnected


            If connected = True Then

                ActivityLogger.Log("Label Printer Connected")

            Else

                ActivityLogger.Log("Label Printer Disconnected")

            End If


            Dim statusText = String.Format("Printer: {0}", If(connected = True, "CONNECTED", "DISCONNECTED"))

            lblPrinterStatus.Text = statusText

            lblPrinterStatus.ForeColor = If(connected = True, Color.Black, Color.White)

            lblPrinterStatus.BackColor = If(connected = True, Color.LimeGreen, Color.Red)

        Catch ex As Exception

            AppLogger.LogMsg(Logger.LogLevel.Error, "{0} Error: {1}", Text, ex.Message & vbCrLf & ex.ToString())

        End Try

    End Sub


    Private Sub OnPrintQueueEmpty(ctrl As PrinterControl)


    End Sub


    Private Sub OnLabelPrinted(ctrl As PrinterControl, result As Boolean, errorMessage As String)


        Try
            If Me.InvokeRequired Then

                Me.BeginInvoke(New PrinterControl.LabelPrintedDelegate(AddressOf OnLabelPrinted), ctrl, result, errorMessage)

            End If

        Catch ex As Exception

            AppLogger.LogMsg(Logger.LogLevel.Error, "{0} Error: {1}", Text, ex.Message & vbCrLf & ex.ToString())

        End Try

    End Sub

#End Region

#Region "Create/Save Unit"

    ''' <summary>
    ''' Handles one scanned value in one of two modes, chosen by the selected tab. On the tree
    ''' viewer tab, the value only fills the ticket number box. On any other tab, the value becomes
    ''' a unit whose inbound and outbound numbers are both the scanned number. A non-numeric value
    ''' makes CDbl or CLng throw, and the outer Catch logs it.
    ''' </summary>
    Private Sub ProcessScannedUnit(ByVal value As String)

        Try

            If TabControlMain.SelectedTabPage Is tbpTreeViewer Then
                If IsFiveOrSixDigitNumber(value) Then
                    txTicketNum.Text = value
                Else
                    BigMessageBox.Show(String.Format(
                        "Invalid Ticket Number Scanned - {0}{0} Please scan a valid five or six digit ticket number.{0}" +
                        "If these digit formats are correct, reboot the unit, then log back in and try again.)",
                        vbCrLf, vbCrLf, vbCrLf, vbCrLf),
                        "Invalid Ticket Number", MessageBoxButtons.OK, MessageBoxIcon.Exclamation, MessageBoxDefaultButton.Button1, 0)
                End If


            Else

                ' Checks the local cache before any server call, so a rescan of a cached unit
                ' never reaches coreClient.
                For Each item As RenleTro.Velvalin.Core.UnitMaster In _unitMasters
                    ' A unit counts as already scanned only when both its inbound and outbound
                    ' numbers equal the value. The message ends the method, so the unit is not
                    ' looked up or cached again.
                    If item.InboundUnit = CDbl(value) And item.OutboundUnit = CDbl(value) Then
                        BigMessageBox.Show("Previously Scanned In", 0)
                        Return
                    End If
                Next

                ' Scans are ignored without a message unless the system is in the Processing
                ' state.
                If _currentState = SysState.Processing Then
                    Dim response As New CoreUnitMasterResponse
                    If coreClient IsNot Nothing Then
                        ' Looks up by the scanned number for both inbound and outbound, e.g.
                        ' "123456" queries 123456/123456. The response object is filled in by the
                        ' call.
                        coreClient.UnitMaster_GetByInboundAndOutboundUnit(CDbl(value), CDbl(value), response)
                        If response.IsError = False Then
                            If response.UnitMasterList IsNot Nothing AndAlso response.UnitMasterList.Count > 0 Then
                                ' Only the first returned record is cached, even if several match.
                                AddInboundTile(value, "")
                                _unitMasters.Add(response.UnitMasterList(0))
                                lblPrevScanUnit.Text = "Last scanned item: " & value
                            Else

                                'ain't here, need to add it
                                Using frm As FrmInput = New FrmInput(value)
                                    If frm.ShowDialog() = DialogResult.OK AndAlso frm.UserInput IsNot Nothing Then
                                        ' The new unit reuses the scanned value as both inbound
                                        ' and outbound number and takes its run and machine center
                                        ' from the current production run and machine center.
                                        Dim um As New RenleTro.Velvalin.Core.UnitMaster(_currentProductionRun.ProdRun, CLng(value), CLng(value), 0, "", 0,
                                                _currentMachineCenter.InputQuantityUnit, "", 0, _currentMachineCenter.MachineCenter, "", "")
                                        Dim insertResponse As New RenleTro.Velvalin.Core.CoreResponse
                                        If coreClient.UnitMaster_Insert(um, insertResponse) = True Then
                                            ' Caching the inserted unit lets the duplicate check
                                            ' above catch a later rescan of the same number.
                                            _unitMasters.Add(um)

                                            AddInboundTile(value, "")

                                            lblPrevScanUnit.Text = "Last scanned item: " & value

                                        Else
                                            BigMessageBox.Show("Error adding ticket: " & insertResponse.ErrMsg, 0, MessageBoxButtons.OK)

                                            AppLogger.LogMsg(Logger.LogLevel.Error, "Core Error: {0}", insertResponse.ErrMsg)
                                        End If
                                    End If
                                End Using
                            End If
                        Else
                            BigMessageBox.Show("Server Error: " & response.ErrMsg, 0, MessageBoxButtons.OK)

                            AppLogger.LogMsg(Logger.LogLevel.Error, "Core Error: {0}", response.ErrMsg)
                        End If
                    End If
                End If


            End If

        Catch exception As Exception

            AppLogger.LogException("Error: " & exception.Message, exception)

        End Try

    End Sub

#End Region

#Region "Barcode Scanner"

    ''' <summary>
    ''' Opens the engine and subscribes before enabling scanners, so connection changes and reads
    ''' raised from then on reach the form. Each connected scanner is switched to IBM host mode and
    ''' enabled. Because the loop assigns _activeScanner on every pass, the last scanner listed ends
    ''' up as the active one.
    ''' </summary>
    Private Sub StartBarcodeScanning()

        Try
            '   setup the scanner environment to detect a scanner, which would get the 
            '   ScannerConnectionChange events fired
            _barcodeEngine = New RenleTro.Zebra.BarcodeEngine.BarcodeEngine()
            _barcodeEngine.Open()

            AddHandler _barcodeEngine.ScannerConnectionChange, AddressOf OnScannerConnectionChange
            AddHandler _barcodeEngine.BarcodeRead, AddressOf OnBarcodeRead

            If _barcodeEngine.NumberOfConnectedScanners > 0 Then
                '   enable the scanner
                '   there is only support for one barcode scanner
                For Each scanner As scanner In _barcodeEngine.ConnectedScanners
                    _activeScanner = scanner
                    _barcodeEngine.ChangeScannerHostMode(_activeScanner.ScannerId, USBHostMode.IbmI, True, True)
                    _barcodeEngine.ScanEnable(_activeScanner.ScannerId)
                Next

                ' The label is refreshed here only if a scanner was present at start. Otherwise
                ' the connection-change handler updates it when one appears.
                RefreshBarcodeStatus()
            End If
        Catch ex As Exception

            AppLogger.LogMsg(Logger.LogLevel.Warn, "Barcode scanner start error: {0}", ex)

        End Try

    End Sub

    ''' <summary>
    ''' Marshals to the UI thread, then passes the decoded barcode text to ProcessScannedUnit.
    ''' </summary>
    Private Sub OnBarcodeRead(source As scanner, data As BarcodeScanData)

        Try
            If Me.InvokeRequired Then

                Me.BeginInvoke(New RenleTro.Zebra.BarcodeEngine.BarcodeEngine.BarcodeReadDelegate(AddressOf OnBarcodeRead), source, data)
                Return

            End If
            ProcessScannedUnit(data.BarcodeData())

        Catch ex As Exception

            AppLogger.LogMsg(Logger.LogLevel.Warn, "Barcode read error: {0}", ex)

        End Try

    End Sub

    ''' <summary>
    ''' The label's own text serves as the last known state, so the activity log gets an entry only
    ''' on a change. For example, a label showing CONNECTED and a scanner count of 0 log
    ''' "Disconnected" once; the next call finds the label already DISCONNECTED and logs nothing.
    ''' </summary>
    Private Sub RefreshBarcodeStatus()

        Try

            Dim connected As Boolean = False

            If _barcodeEngine IsNot Nothing Then connected = _barcodeEngine.NumberOfConnectedScanners > 0

            If connected = True Then

                If lblBarcodeStatus.Text <> "Barcode Scanner: CONNECTED" Then

                    ActivityLogger.Log("Barcode Scanner Connected")

                End If

            Else

                If lblBarcodeStatus.Text <> "Barcode Scanner: DISCONNECTED" Then ActivityLogger.Log("Barcode Scanner Disconnected")

            End If


            Dim statusText = String.Format("Barcode Scanner: {0}", If(connected = True, "CONNECTED", "DISCONNECTED"))

            lblBarcodeStatus.Text = statusText

            lblBarcodeStatus.ForeColor = If(connected = True, Color.Black, Color.White)

            lblBarcodeStatus.BackColor = If(connected = True, Color.LimeGreen, Color.Red)

        Catch ex As Exception

            AppLogger.LogMsg(Logger.LogLevel.Warn, "Barcode status error: {0}", ex)

        End Try

    End Sub

    ''' <summary>
    ''' Arguments are packed into an object array for BeginInvoke; on the UI thread, the active
    ''' scanner is set or cleared, the label refreshed and the event logged at Info level.
    ''' </summary>
    Private Sub OnScannerConnectionChange(source As scanner, connected As Boolean)

        Try
            If Me.InvokeRequired Then

                Me.BeginInvoke(New RenleTro.Zebra.BarcodeEngine.BarcodeEngine.ScannerConnectionChangeDelegate(AddressOf OnScannerConnectionChange), New Object() {source, connected})

            Else

                If connected = True Then _activeScanner = source Else _activeScanner = Nothing


                RefreshBarcodeStatus()

                AppLogger.LogMsg(Logger.LogLevel.Info, "Scanner: {0} Model: {1} Serial: {2}  {3}", source.ScannerId, source.ModelNumber, source.SerialNumber, IIf(connected, "CONNECTED", "DISCONNECTED"))

            End If

        Catch ex As Exception

            AppLogger.LogMsg(Logger.LogLevel.Warn, "Scanner connection error: {0}", ex)

        End Try

    End Sub

    ''' <summary>
    ''' The repeater is opened only when enabled in configuration, on the configured COM port at
    ''' 9600 baud, no parity, 8 data bits and one stop bit. If the connection is created but Connect
    ''' fails, the inner Catch logs it and _barcodeRepeater stays assigned, so
    ''' DisconnectBarcodeRepeater still disposes it.
    ''' </summary>
    Private Sub ConnectBarcodeRepeater()

        Try

            If App.Configuration.BarcodeRepeaterEnabled = True Then

                Try

                    _barcodeRepeater = New SerialConnection(App.Configuration.BarcodeRepeaterComPort, 9600, Parity.None, 8,
                                                      StopBits.One)

                    _barcodeRepeater.Connect()


                Catch ex As Exception

                    AppLogger.LogMsg(Logger.LogLevel.Error, "Barcode repeater connect error: {0}", ex)

                End Try

            End If


        Catch ex As Exception

            AppLogger.LogMsg(Logger.LogLevel.Warn, "Barcode repeater error: {0}", ex)

        End Try


    End Sub

    ''' <summary>
    ''' Disconnects, disposes and clears the field in that order, so a second call finds Nothing and
    ''' does nothing.
    ''' </summary>
    Private Sub DisconnectBarcodeRepeater()

        Try

            If _barcodeRepeater IsNot Nothing Then

                _barcodeRepeater.Disconnect()

                _barcodeRepeater.Dispose()

                _barcodeRepeater = Nothing

            End If


        Catch ex As Exception

            AppLogger.LogMsg(Logger.LogLevel.Warn, "Barcode repeater disconnect error: {0}", ex)

        End Try

    End Sub


    ''' <summary>
    ''' Handlers are removed before Close, so no scan or connection event reaches the form while the
    ''' engine shuts down.
    ''' </summary>
    Private Sub StopBarcodeScanning()

        Try
            RemoveHandler _barcodeEngine.ScannerConnectionChange, AddressOf OnScannerConnectionChange
            RemoveHandler _barcodeEngine.BarcodeRead, AddressOf OnBarcodeRead

            _barcodeEngine.Close()

        Catch ex As Exception

            AppLogger.LogMsg(Logger.LogLevel.Warn, "Barcode scanner stop error: {0}", ex)

        End Try

    End Sub

#End Region

End Class
