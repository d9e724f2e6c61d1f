' Keeps the main form's production screen in step with scans, printing and run state. Inbound and
' outbound tiles are added to and removed from two tile groups, and their counters and caption
' labels change with each add or remove; each added outbound tile also queues its label for
' printing. SetState records the old state and hands off to ApplyState, which shows or hides
' controls, resets the per-run values when a run starts and fills the summary grid when it ends. A
' monitor timer restarts barcode scanning and colors the printer status, while the menu opens the
' tree viewer and a password-checked options dialog that reconnects the repeater and printer
' afterwards.
Imports System.Net.NetworkInformation
Imports RenleTro
Imports RenleTro.Velvalin.Core
Imports RenleTro.Logger
Imports RenleTro.Windows.Forms


Partial Public Class FrmMain
   Inherits Form

#Region "Outbound Tile Methods"

   ''' <summary>
   ''' Builds a medium tile with the description as its first element and the scan data as its
   ''' second. It hides the "none" label and shows the previous-scan label. InboundCount is kept in
   ''' step with the tile count, so a third tile turns the caption into "Inbound Units (3)".
   ''' </summary>
   Private Sub AddInboundTile(ByVal Description As String, ByVal ScanData As String)
      lblPrevScanUnit.Visible = True
      lblInboundNone.Visible = False
      Dim itm As New DevExpress.XtraEditors.TileItem
      itm.ItemSize = DevExpress.XtraEditors.TileItemSize.Medium

      Dim itmDescriptionElement As New DevExpress.XtraEditors.TileItemElement
      itmDescriptionElement.Text = Description
      itmDescriptionElement.TextAlignment = DevExpress.XtraEditors.TileItemContentAlignment.TopCenter

      Dim itmScanDataElement As New DevExpress.XtraEditors.TileItemElement()
      itmScanDataElement.Text = ScanData
      itmScanDataElement.TextAlignment = DevExpress.XtraEditors.TileItemContentAlignment.MiddleCenter

      itm.Elements.Add(itmDescriptionElement)
      itm.Elements.Add(itmScanDataElement)
      itm.AppearanceItem.Normal.Font = New Font("Microsoft Sans Serif", 11, FontStyle.Regular)

      tgInbound.Items.Add(itm)
      InboundCount += 1
      lblInboundUnits.Text = "Inbound Units (" & InboundCount.ToString & ")"

   End Sub

   ''' <summary>
   ''' Removes the first inbound tile that has any element whose text equals ScanData. Because the
   ''' description element is also compared, a description equal to ScanData matches too.
   ''' </summary>
   Private Sub RemoveInboundTile(ByVal ScanData As String)
      For Each itm As DevExpress.XtraEditors.TileItem In tgInbound.Items
         ' FirstOrDefault returns Nothing when no element of this tile matches, so the loop moves
         ' on to the next tile.
         Dim itmScanDataElement = itm.Elements.FirstOrDefault(Function(x) x.Text = ScanData)
         If itmScanDataElement IsNot Nothing Then
            'Found it, remove it
            tgInbound.Items.Remove(itm)
            ' When the count reaches zero, the caption keeps its earlier text and the "none" label
            ' is shown instead.
            InboundCount -= 1
            If InboundCount > 0 Then
               lblInboundUnits.Text = "Inbound Units (" & InboundCount.ToString & ")"
            Else
               lblInboundNone.Visible = True
            End If
            ' Returning right after the removal means the loop never goes on over the changed
            ' collection, and only one tile is removed per call.
            Return
         End If
      Next
   End Sub

   ''' <summary>
   ''' Queues the label for printing and advances CurrentLabelNum before the tile is drawn, so every
   ''' outbound tile on screen has a matching PrintQueue entry. The tile's first element holds the
   ''' label number, and RemoveOutboundTile uses it as the lookup key.
   ''' </summary>
   Public Sub AddOutboundTile(ByVal description As String, ByVal OutboundUnit As RenleTro.Velvalin.Core.UnitMaster, ByVal VelvalinLabel As VelvalinLabel)

      PrintQueue.Add(VelvalinLabel)
      CurrentLabelNum += 1
      Dim itm As New DevExpress.XtraEditors.TileItem

      Dim itmLabelObjElement As New DevExpress.XtraEditors.TileItemElement()
      itmLabelObjElement.Text = VelvalinLabel.LabelNum
      itmLabelObjElement.TextAlignment = DevExpress.XtraEditors.TileItemContentAlignment.TopCenter

      Dim itmDescriptionElement As New DevExpress.XtraEditors.TileItemElement()
      itmDescriptionElement.Text = description
      itmDescriptionElement.TextAlignment = DevExpress.XtraEditors.TileItemContentAlignment.MiddleCenter

      itm.Elements.Add(itmLabelObjElement)
      itm.Elements.Add(itmDescriptionElement)
      itm.AppearanceItem.Normal.Font = New Font("Microsoft Sans Serif", 11, FontStyle.Regular)

      tgOutbound.Items.Add(itm)
      OutboundCount += 1
      lblOutboundUnits.Text = "Outbound Units (" & OutboundCount.ToString & ")"
      lblOutboundNone.Visible = False
   End Sub

   ''' <summary>
   ''' Works like RemoveInboundTile, but matches on the label number. The same zero-count rule
   ''' applies: the caption is left as it was and the "none" label appears.
   ''' </summary>
   Private Sub RemoveOutboundTile(ByVal label As String)
      For Each itm As DevExpress.XtraEditors.TileItem In tgOutbound.Items
         ' The first element of each outbound tile holds VelvalinLabel.LabelNum, so this lookup
         ' depends on AddOutboundTile keeping that element text in place.
         Dim itmLabelElement = itm.Elements.FirstOrDefault(Function(x) x.Text = label)
         If itmLabelElement IsNot Nothing Then
            'Found it, remove it
            tgOutbound.Items.Remove(itm)
            OutboundCount -= 1
            If OutboundCount > 0 Then
               lblOutboundUnits.Text = "Outbound Units (" & OutboundCount.ToString & ")"
            Else
               lblOutboundNone.Visible = True
            End If
            Return
         End If
      Next
   End Sub

#End Region

#Region "Tree Viewer Routines"
   Private Sub OnMenuButtonClick(sender As Object, e As EventArgs) Handles btnMenu.Click
      ' Anchors the menu at the button's top-left corner in screen coordinates and opens it
      ' upward, so it appears above the button.
      cmsMenu.Show(btnMenu.PointToScreen(New Point(0, 0)), ToolStripDropDownDirection.AboveRight)
   End Sub

   Private Sub OnMenuDropDownClosed(sender As Object, e As ToolStripDropDownClosedEventArgs) Handles cmsMenu.Closed

   End Sub


   ''' <summary>
   ''' Switches to the tree viewer tab and hides the production-run buttons. OnExitTreeViewClick
   ''' later restores them based on _currentState.
   ''' </summary>
   Private Sub OnTreeViewerOpening(sender As Object, e As EventArgs) Handles mnuTreeViewer.Click
      Try
         'Ok get the list of machine centers
         If mCoreConnected Then
            Dim response As CoreMachineCenterResponse
            ' The output-process list is replaced only when the core is connected and a non-error
            ' response with at least one machine center comes back. Otherwise the combo keeps
            ' whatever it held before.
            coreClient.MachineCenterInfo_GetAll(response)
            If response IsNot Nothing AndAlso Not response.IsError AndAlso response.MachineCenterList.Count > 0 Then
               cbOutputProcess.Items.Clear()
               cbOutputProcess.Items.Add("")
               For Each item In response.MachineCenterList
                  cbOutputProcess.Items.Add(item.MachineCenter)
               Next
            End If
         End If
         TabControlMain.Visible = True
         TabControlMain.SelectedTabPage = tbpTreeViewer
         btnCreateOutbound.Visible = False
         btnEndProdRun.Visible = False
         btnStartProductionRun.Visible = False
         btnExitTreeView.Visible = True

      Catch ex As Exception

         AppLogger.LogMsg(LogLevel.ERR, "Error switching to tree viewer mode: {0}", ex)
      End Try


   End Sub

   ''' <summary>
   ''' Puts the screen back to match the current state. Processing returns to the inbound/outbound
   ''' tab with its run buttons. Summary returns to the summary tab.
   ''' </summary>
   Private Sub OnExitTreeViewClick(sender As Object, e As EventArgs) Handles btnExitTreeView.Click
      btnExitTreeView.Visible = False
      If _currentState = SysState.Processing Then
         ' we need to restore our input TabControlMain
         TabControlMain.SelectedTabPage = tbpInboundOutbound
         btnEndProdRun.Visible = True
         btnCreateOutbound.Visible = True
      ElseIf _currentState = SysState.Summary Then
         TabControlMain.SelectedTabPage = tbpSummary
         btnStartProductionRun.Visible = True
      Else
         ' we need to get out of TabControlMain mode all together
         TabControlMain.Visible = False
         ' The selected page is reset while the control is hidden, so the next time it is shown it
         ' opens on the inbound/outbound tab.
         TabControlMain.SelectedTabPage = tbpInboundOutbound
         btnStartProductionRun.Visible = True
      End If
   End Sub

#End Region

#Region "Form level routines"

   ''' <summary>
   ''' The options dialog opens only after CheckPasswordEntry matches the entry against the
   ''' configured hash. Because an invalid entry exits first, FrmOptions is always constructed with
   ''' False as its first argument.
   ''' </summary>
   Private Sub OnOptionsClick(sender As Object, e As EventArgs) Handles mnuOptions.Click
      'Show the options form
      Dim passwordValid As Boolean

      Try

         Dim EncrValidPassword = App.Configuration.InstalledResourceCode ' encrypted value
         passwordValid = CheckPasswordEntry(EncrValidPassword)
         If passwordValid = False Then
            Exit Sub
         End If
         Using frmOptionEdit As New FrmOptions(Not passwordValid, _machineCenters)
            ' The printer address is captured before the dialog opens, so a change made inside the
            ' dialog can be detected afterwards.
            Dim CurrentPrinterIPAddress As String = App.Configuration.Printer_IP_Address
            frmOptionEdit.ShowDialog()
            ' The repeater is always disconnected and then reconnected only if it is still
            ' enabled, so edited repeater settings take effect at once.
            DisconnectBarcodeRepeater()
            If App.Configuration.BarcodeRepeaterEnabled Then
               ConnectBarcodeRepeater()
            End If
            If CurrentPrinterIPAddress <> App.Configuration.Printer_IP_Address Then
               'Printer changed, shut down and restart the printer
               DisconnectPrinter()

               ' A new connection is made only if _printerControl is Nothing after the disconnect.
               If _printerControl Is Nothing Then
                  ConnectPrinter()
               End If
            End If
         End Using
      Catch ex As Exception
         AppLogger.LogMsg(LogLevel.ERR, "Error initiating option screen: {0}", ex)
      End Try

   End Sub

   Private Sub OnExitClick(sender As Object, e As EventArgs) Handles mnuExit.Click
      'Close the form and exit
      Close()
   End Sub

   ''' <summary>
   ''' Runs on every monitor tick and recovers the scanner when its status label reads "Error" or no
   ''' scanner is connected. Both checks can fire in the same tick, which calls StartBarcodeScanning
   ''' twice.
   ''' </summary>
   Private Sub OnStatusTimerTick(sender As Object, e As EventArgs) Handles tmrMonitor.Tick
      Try

         RefreshBarcodeStatus()
         If Me.lblBarcodeStatus.Text = "Error" Then
            StartBarcodeScanning()

         End If
         ' Check if there is a scanner configured, if not try to connect
         If _barcodeEngine.ConnectedScanners.Count = 0 Then
            StartBarcodeScanning()

         End If

         ' When _printerControl is Nothing, the printer label is left untouched.
         If _printerControl IsNot Nothing Then
            If _printerControl.IsConnected = True Then
               If lblPrinterStatus.BackColor <> Color.Red Then 'this is so the printer status can be set by events in the printer control
                  lblPrinterStatus.Text = "Ready"
                  lblPrinterStatus.ForeColor = Color.Black
                  lblPrinterStatus.BackColor = Color.LimeGreen
               End If

            Else

               ' A disconnect always overrides the colors. The red background then stays until a
               ' printer event changes it, because the Ready branch skips red.
               lblPrinterStatus.Text = "Not Connected"
               lblPrinterStatus.ForeColor = Color.White
               lblPrinterStatus.BackColor = Color.Red
            End If
         End If

      Catch ex As Exception
         AppLogger.LogMsg(LogLevel.ERR, "Error in tmrMonitor_Tick: {0}", ex)
      End Try

   End Sub

   ''' <summary>
   ''' Writes the current configuration and does not apply any saved bounds or window state to the
   ''' form.
   ''' </summary>
   Protected Sub RestoreWindowState()
      Try
         App.Configuration.Write()
      Catch ex As Exception
         AppLogger.LogMsg(LogLevel.ERR, "", ex)
      End Try
   End Sub

   Protected Sub SaveWindowState()
      Try
         ' When the form is maximized or minimized, RestoreBounds supplies its normal-size
         ' rectangle, so the saved bounds never hold the maximized or minimized size.
         If WindowState = FormWindowState.Normal Then
            App.Configuration.Bounds = Me.Bounds
         Else
            App.Configuration.Bounds = RestoreBounds
         End If
         App.Configuration.WindowState = WindowState
         App.Configuration.Previous_Time_Interval = DateTime.Now
         App.Configuration.Write()
      Catch ex As Exception
         AppLogger.LogMsg(LogLevel.ERR, "", ex)
      End Try
   End Sub

   ''' <summary>
   ''' Hashes the typed password with SHA-256 and compares it exactly to the stored value. Returns
   ''' True only on a match. A cancelled dialog sets Cancelled to True, and a wrong entry shows a
   ''' warning. Both of those cases, and any exception, return False.
   ''' </summary>
   Protected Function CheckPasswordEntry(ByVal EncryptedValidPassword As String, Optional ByRef Cancelled As Boolean = False) As Boolean
      Dim isValid As Boolean = False
      Try
         Using frmPassword As New FrmEnterPassword()
            If frmPassword.ShowDialog() = DialogResult.OK Then
               If RenleTro.Utility.Security.EncryptStringSHA256(frmPassword.Password) = EncryptedValidPassword Then
                  isValid = True
               Else
                  MessageBox.Show("", "", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
               End If
            Else
               ' Cancelled is only ever set to True here, so callers must pass it in as False to
               ' read it meaningfully.
               Cancelled = True
            End If
         End Using
      Catch ex As Exception
         AppLogger.LogMsg(LogLevel.ERR, "", ex)
      End Try
      Return isValid
   End Function

   Private Function PingHost(ByVal host As String) As Boolean
      Try
         Using pingSender As New Ping()
            ' Trims the host and waits up to 5000 ms. Any status other than Success counts as
            ' unreachable.
            If pingSender.Send(host.Trim(), 5000).Status = IPStatus.Success Then
               Return True
            End If
            Return False
         End Using
      Catch ex As Exception
         ' Exceptions, such as a host that cannot be resolved or is Nothing, are shown to the user
         ' and fall through to return False.
         BigMessageBox.Show(ex.Message, "", MessageBoxButtons.OK, MessageBoxIcon.Hand, MessageBoxDefaultButton.Button1, 0)
      End Try
      Return False
   End Function

   ''' <summary>
   ''' Fills _machineCenters only after the form has loaded and the core is connected, and returns
   ''' True only when the list is non-empty. On failure the previous list is kept.
   ''' </summary>
   Private Function LoadMachineCenters() As Boolean
      Dim response As CoreMachineCenterResponse
      If _isLoaded AndAlso mCoreConnected Then
         coreClient.MachineCenterInfo_GetAll(response)
         If response IsNot Nothing AndAlso Not response.IsError AndAlso response.MachineCenterList.Count > 0 Then
            _machineCenters = response.MachineCenterList
            Return True
         End If
         ' The ?. operator keeps a missing response from throwing while the error text is built.
         ' When not loaded or not connected, no message is shown.
         BigMessageBox.Show("" & response?.ErrMsg, "", MessageBoxButtons.OK, MessageBoxIcon.Exclamation, MessageBoxDefaultButton.Button1, 0)
      End If
      Return False
   End Function

#End Region

#Region "System State Routines"

   ''' <summary>
   ''' The order matters. LogStateExit still sees the outgoing state, _previousState is copied
   ''' before _currentState is overwritten, and ApplyState then acts on the new value. Setting the
   ''' same state again reapplies it in full.
   ''' </summary>
   Private Sub SetState(ByVal newState As SysState)
      Try
         AppLogger.LogMsg(LogLevel.DEBUG, "", newState.ToString())
         ActivityLogger.Log("" & newState.ToString())
         LogStateExit()
         _previousState = _currentState
         _currentState = newState
         ApplyState()
      Catch ex As Exception
         AppLogger.LogMsg(LogLevel.ERR, "", ex)
      End Try
   End Sub

   Private Sub ApplyState()
      Try
         Select Case _currentState
            Case SysState.Startup
               AppLogger.LogMsg(LogLevel.DEBUG, "", "")
               ' Connects the printer, scanner and repeater, then forces a repaint so the startup
               ' label is drawn before the handler returns.
               ConnectPrinter()
               lblStartup.Visible = True
               StartBarcodeScanning()
               ConnectBarcodeRepeater()
               Me.Refresh()
            Case SysState.WaitingForProductionRun
               ' The result is not checked, so a failed load leaves the run buttons shown anyway.
               LoadMachineCenters()
               lblStartup.Visible = False
               lblSummary.Visible = False
               btnStartProductionRun.Visible = True
               TabControlMain.Visible = False
               lblPrevScanUnit.Visible = False
               btnCreateOutbound.Visible = False
               btnEndProdRun.Visible = False
               If Not String.IsNullOrWhiteSpace(App.Configuration.InboundList) Then
                  btnStartProductionRun.Text = ""
               End If
            Case SysState.Processing
               ' Clears all per-run data: the print queue, collected units, outbound entries, the
               ' run's attribute fields and the counters. A new run therefore starts from zero
               ' totals.
               PrintQueue.Clear()
               _unitMasters.Clear()
               _outboundEntries.Clear()
               mGlueUpRatio = ""
               mGrade = ""
               mSpecies = ""
               mThickness = ""
               mWidth = ""
               mWorkCenter = ""
               mVendor = ""
               mCountedBy = ""
               lblInboundUnits.Text = ""
               lblOutboundUnits.Text = ""
               lblProductionRun.Visible = True
               lblSummary.Visible = False
               InboundCount = 0
               OutboundCount = 0
               lblInboundNone.Visible = True
               lblOutboundNone.Visible = True
               TotalInput = 0
               TotalOutput = 0
               ' Stored as the run's start time, which the Summary state shows when
               ' StartTimeRequired is set.
               _lastScanTime = CDate(DateTime.Now.ToString(""))
               TabControlMain.Visible = True
               btnCreateOutbound.Visible = True
               btnEndProdRun.Visible = True
            Case SysState.Summary
               lblProductionRun.Visible = False
               btnEndProdRun.Visible = False
               btnCreateOutbound.Visible = False
               lblPrevScanUnit.Visible = False
               btnStartProductionRun.Visible = True
               lblSummary.Visible = True
               TabControlMain.SelectedTabPage = tbpSummary
               ' Rows are added in a fixed order. The machine center and the input and output
               ' totals always appear, and each other row appears only when the current machine
               ' center's matching flag is set.
               dgvSummary.Rows.Clear()
               If _currentMachineCenter.RunNumberRequired Then
                  dgvSummary.Rows.Add("", _currentProductionRun.ProdRun)
               End If
               If _currentMachineCenter.MachineIDRequired Then
                  dgvSummary.Rows.Add("", _currentProductionRun.MachineID)
               End If
               dgvSummary.Rows.Add("", App.Configuration.MachineCenter)
               If _currentMachineCenter.StartTimeRequired Then
                  dgvSummary.Rows.Add("", _lastScanTime.ToString(""))
               End If
               If _currentMachineCenter.EndTimeRequired Then
                  dgvSummary.Rows.Add("", DateTime.Now.ToString(""))
               End If
               If _currentMachineCenter.ThicknessRequired Then
                  dgvSummary.Rows.Add("", mThickness)
               End If
               If _currentMachineCenter.SpeciesRequired Then
                  dgvSummary.Rows.Add("", mSpecies)
               End If
               If _currentMachineCenter.GradeRequired Then
                  dgvSummary.Rows.Add("", mGrade)
               End If
               dgvSummary.Rows.Add("" & _currentMachineCenter.InputQuantityUnit & "", TotalInput)
               dgvSummary.Rows.Add("" & _currentMachineCenter.OutputQuantityUnit & "", TotalOutput)
               If _currentMachineCenter.GlueUpRatioRequired Then
                  dgvSummary.Rows.Add("", mGlueUpRatio)
               End If
               If _currentMachineCenter.OutputProductRequired Then
                  dgvSummary.Rows.Add("", "")
               End If
               If _currentMachineCenter.YieldRequired Then
                  ' Yield is built from TotalOutput over TotalInput, in that argument order.
                  dgvSummary.Rows.Add("", GetPercentageString(TotalOutput, TotalInput))
               End If
               ' Cleared only after the run number and machine ID rows have read from it.
               _currentProductionRun = Nothing
            ' Menu and Fault change nothing on screen.
            Case SysState.Menu
            Case SysState.Fault
         End Select
         AppLogger.LogMsg(LogLevel.DEBUG, "")
      Catch ex As Exception
         AppLogger.LogMsg(LogLevel.ERR, "", ex)
      End Try
   End Sub

   Private Sub LogStateExit()
      Try
         AppLogger.LogMsg(LogLevel.DEBUG, "", _currentState.ToString())
         AppLogger.LogMsg(LogLevel.DEBUG, "")
      Catch ex As Exception
         AppLogger.LogMsg(LogLevel.ERR, "", ex)
      End Try
   End Sub

   ''' <summary>
   ''' Builds a new printer control from the configured IP address and wires its four events before
   ''' Start, so no early status or print event is missed. Each call creates a fresh control and
   ''' subscribes to it again.
   ''' </summary>
   Private Sub ConnectPrinter()
      Try
         Dim config As New ZebraConfig(App.Configuration.Printer_IP_Address, False)
         _printerControl = New PrinterControl(config)
         AddHandler _printerControl.ConnectionStatusChanged, AddressOf OnPrinterConnectionStatusChanged
         AddHandler _printerControl.LabelPrinted, AddressOf OnLabelPrinted
         AddHandler _printerControl.PrintQueueEmpty, AddressOf OnPrintQueueEmpty
         AddHandler _printerControl.StatusChange, AddressOf OnPrinterStatusChange
         _printerControl.Start()
      Catch ex As Exception
         ' A connection failure is logged as a warning and not rethrown, so startup goes on
         ' without a printer.
         AppLogger.LogMsg(LogLevel.WARN, "", Text, ex.Message & "" & ex.ToString())
      End Try
   End Sub

#End Region
End Class
