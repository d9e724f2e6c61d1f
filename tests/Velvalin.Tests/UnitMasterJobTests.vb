Imports System.Reflection
Imports DevExpress.XtraEditors
Imports RenleTro.ZEngine
Imports RenleTro.Velvalin.Core

''' <summary>
''' One FrmMain, started against the stand-ins, for the jobs that leave it running.
''' </summary>
Public Class MainForm
    Implements IDisposable

    ''' <summary>
    ''' Built when xUnit creates the class fixture, so one FrmMain serves every test here, and
    ''' whatever a test leaves open or changed carries into the next.
    ''' </summary>
    Public ReadOnly Form As FrmMain = StartMainForm()

    Public Sub Dispose() Implements IDisposable.Dispose
        Run(Sub() Form.Close())
    End Sub
End Class

''' <summary>
''' Shares the StandIns collection, so these tests never run in parallel with the start tests, which
''' use the same devices and configuration.
''' </summary>
<Collection("Stand-ins")>
Public Class UnitMasterJobTests
    Implements IClassFixture(Of MainForm)

    Private ReadOnly _standIns As StandIns
    Private ReadOnly _form As FrmMain

    Public Sub New(standIns As StandIns, main As MainForm)
        _standIns = standIns
        _form = main.Form
    End Sub

    Private Function TreeRoots() As String()
        ' Renders each root as its text with its children in brackets, each child followed by its
        ' own children after slashes. A root 10001 whose child 10002 has child 10003 gives
        ' "10001(10002/10003)"; levels below the third are left out.
        Return Run(Function() _form.treeUnitRelationships.Nodes.Cast(Of TreeNode)().
                       Select(Function(n) n.Text & "(" & String.Join(",", n.Nodes.Cast(Of TreeNode)().Select(Function(c) c.Text & String.Concat(c.Nodes.Cast(Of TreeNode)().Select(Function(g) "/" & g.Text)))) & ")").ToArray())
    End Function

    ''' <summary>
    ''' The program connects the Core again whenever the printer goes idle or prints: waits until the
    ''' newest connection is authenticated.
    ''' </summary>
    Private Sub WaitForCore(Optional form As FrmMain = Nothing)
        Ui.WaitUntil(Function()
                         ' Both fields are read afresh on each check because a reconnect replaces
                         ' the client; a new client counts only once its token is set.
                         Dim engine = Field(If(form, _form), "coreClient")
                         Return engine IsNot Nothing AndAlso Field(engine, "_authToken") IsNot Nothing
                     End Function)
    End Sub

    Private Sub Search(ticket As String)
        ' Called from a posted delegate, this wait runs on the forms thread, where each retry
        ' sleeps that thread. The tests call WaitForCore just before posting, so it passes at its
        ' first check.
        WaitForCore()
        Run(Sub()
                _form.txTicketNum.Text = ticket
                _form.btnSearch.PerformClick()
            End Sub)
    End Sub

    <Fact>
    Public Sub MenuButtonOpensTheMenu()
        Run(Sub() _form.btnMenu.PerformClick())
        Assert.True(Run(Function() _form.cmsMenu.Visible))
        ' Closed again because the form is shared with the following tests.
        Run(Sub() _form.cmsMenu.Close())
    End Sub

    <Fact>
    Public Sub ExitSavesTheListsAndBoundsAndDisconnectsEverything()
        ' Uses its own form, because exiting disposes it and the fixture's form must stay open.
        Dim form = StartMainForm()
        ' The lists are filled through reflection so exit has one inbound unit and one outbound
        ' entry to save.
        CType(Field(form, "_unitMasters"), List(Of UnitMaster)).Add(New UnitMaster With {.InboundUnit = 10001})
        CType(Field(form, "_outboundEntries"), List(Of String)).Add("10002")
        Dim bounds = Run(Function() form.Bounds)
        Dim engine = CType(Field(form, "_barcodeEngine"), RenleTro.Zebra.BarcodeEngine.BarcodeEngine)
        Run(Sub() form.mnuExit.PerformClick())
        Assert.True(form.IsDisposed)
        ' Each saved entry is followed by a comma, so one unit gives "10001,".
        Assert.Equal("10001,", App.Configuration.InboundList)
        Assert.Equal("10002,", App.Configuration.OutboundList)
        Assert.Equal(bounds, App.Configuration.Bounds)
        Assert.Null(Field(form, "coreClient"))
        Assert.Null(Field(form, "_printerControl"))
        Assert.Equal(0, engine.NumberOfConnectedScanners)
        ' Empties the shared inbound list again so a form started later restores no units.
        App.Configuration.InboundList = ""
    End Sub

    <Fact>
    Public Sub TreeViewerSearchesByTicketAndByDateRange()
        Run(Sub() _form.mnuTreeViewer.PerformClick())
        Assert.True(Run(Function() _form.TabControlMain.Visible AndAlso _form.TabControlMain.SelectedTabPage Is _form.tbpTreeViewer))
        ' Subset only requires these four choices, the empty one included, to be among the items.
        Assert.Subset(New HashSet(Of Object)({"", "Rip", "Scan", "Glue"}), Run(Function() New HashSet(Of Object)(_form.cbOutputProcess.Items.Cast(Of Object)())))

        Search("10001")
        Assert.Equal({"10001(10002)"}, TreeRoots())
        WaitForCore()
        ' Posted because the rejected search opens a modal message box, which Answer then closes.
        Post(Sub() Search("12a45"))
        Assert.StartsWith("Invalid Input", Answer())
        WaitForCore()
        Post(Sub() Search("99999"))
        Assert.StartsWith("No Search Result found", Answer())

        ' With no ticket number and no output process, the search goes by the date range; choosing
        ' Scan then narrows the same range to one root.
        Run(Sub()
                _form.dtpStartDate.Value = #12/1/2026#
                _form.dtpEndDate.Value = #12/4/2026#
                _form.cbOutputProcess.SelectedItem = ""
            End Sub)
        Search("")
        Assert.Equal({"10001(10002/10003)", "12345(123456)"}, TreeRoots())
        Run(Sub() _form.cbOutputProcess.SelectedItem = "Scan")
        Search("")
        Assert.Equal({"12345(123456)"}, TreeRoots())
    End Sub

    <Fact>
    Public Sub AScanInTheTreeViewerFillsTheTicketBox()
        Run(Sub() _form.mnuTreeViewer.PerformClick())
        _standIns.Scan("10003")
        Ui.WaitUntil(Function() _form.txTicketNum.Text = "10003")
        _standIns.Scan("12")
        Assert.StartsWith("Invalid Ticket Number Scanned", Answer())
        Assert.Equal("10003", Run(Function() _form.txTicketNum.Text))
    End Sub

    ''' <summary>
    ''' Posts the click, which may open a dialog; without the Core it runs at once, so what it
    ''' throws reaches the test.
    ''' </summary>
    Private Sub ClickNode(text As String, Optional coreConnected As Boolean = True)
        Dim click As Action = Sub()
                                  ' Expanding first gives nested nodes real bounds for the click
                                  ' position.
                                  _form.treeUnitRelationships.ExpandAll()
                                  ' Nodes.Find matches node Name, not Text, at every level, so
                                  ' this relies on nodes being named by their number; First throws
                                  ' when none matches.
                                  Dim node = _form.treeUnitRelationships.Nodes.Find(text, True).First()
                                  ' The handler is called directly with a left click two pixels
                                  ' inside the node.
                                  CallPrivate(_form, "OnTreeNodeMouseClick", _form.treeUnitRelationships,
                                              New TreeNodeMouseClickEventArgs(node, MouseButtons.Left, 1, node.Bounds.X + 2, node.Bounds.Y + 2))
                              End Sub
        If coreConnected Then
            WaitForCore()
            Post(click)
        Else
            Run(click)
        End If
    End Sub

    <Fact>
    Public Sub ANodeOpensItsTicketWhichIsEditedAndPrinted()
        Run(Sub() _form.mnuTreeViewer.PerformClick())
        Search("10001")
        ClickNode("10002")
        Dim ticket = WaitForForm(Of FrmTicket)()
        Run(Sub()
                ticket.btnEdit.PerformClick()
                ' Row 0 holds the item code and row 7 the vendor, as the asserts below show; the
                ' second Edit click ends the edit and applies the rows to the label.
                ticket.dgvTicketEdit.Rows(0).Cells(1).Value = "Walnut-4/4"
                ticket.dgvTicketEdit.Rows(7).Cells(1).Value = ""
                ticket.btnEdit.PerformClick()
            End Sub)
        Assert.Equal("Walnut-4/4", ticket.mVelvalinLabel.ItemCode)
        Assert.Equal("", ticket.mVelvalinLabel.Vendor)
        Assert.StartsWith("ItemCode: Walnut-4/4" & vbNewLine & "ProductSize: 4/4", Run(Function() ticket.lblText.Text))
        Run(Sub() ticket.btnClose.PerformClick())
        ' Closing the ticket prints it; the label file is polled off the forms thread until the
        ' new item code appears after ticket 10002.
        Ui.WaitUntil(Function() StandIns.PrintedLabels().Contains("^FD10002^FS^FT40,204^A0N,56,43^FH\^FDWalnut-4/4^FS"), onUiThread:=False)

        ClickNode("10001")
        ' Clicking 10001 ends in a failed lookup, reported in a message box.
        Assert.StartsWith("Failed Ticket Lookup: 010001", Answer())

        Run(Sub() CallPrivate(_form, "DisconnectCore"))
        ClickNode("10002", coreConnected:=False)
        Assert.Empty(Run(Function() Application.OpenForms.OfType(Of FrmTicket)().ToList()))
        Run(Sub() CallPrivate(_form, "ConnectCore", "ZBR4412345 / 00:07:4d:5a:12:34"))
    End Sub

    <Fact>
    Public Sub LeavingTheTreeViewerRestoresTheWaitingScreen()
        Run(Sub() _form.mnuTreeViewer.PerformClick())
        Run(Sub() _form.btnExitTreeView.PerformClick())
        Assert.False(Run(Function() _form.TabControlMain.Visible OrElse _form.btnExitTreeView.Visible))
        Assert.True(Run(Function() _form.btnStartProductionRun.Visible))
    End Sub

    Private Function OpenOptions(password As String) As FrmOptions
        ' Posted because the options item opens a modal password prompt; OK closes the prompt with
        ' the typed password.
        Post(Sub() _form.mnuOptions.PerformClick())
        Dim box = WaitForForm(Of FrmEnterPassword)()
        Run(Sub()
                box.Password = password
                box.DialogResult = DialogResult.OK
            End Sub)
        ' Only the right password is expected to open the options, so any other returns Nothing
        ' and leaves the refusal to the caller.
        Return If(password = "secret", WaitForForm(Of FrmOptions)(), Nothing)
    End Function

    <Fact>
    Public Sub OptionsNeedThePasswordAndApplyThePrinterAndRepeater()
        ' Stores the hash that makes "secret" the accepted password.
        App.Configuration.InstalledResourceCode = RenleTro.Utility.Security.EncryptStringSHA256("secret")
        OpenOptions("wrong")
        Dim refusal = WaitForForm(Of Form)(Function(f) f.GetType().Name.Contains("MessageBox"))
        Run(Sub() refusal.DialogResult = DialogResult.OK)
        Assert.Empty(Run(Function() Application.OpenForms.OfType(Of FrmOptions)().ToList()))

        Dim oldPrinter = Field(_form, "_printerControl")
        Dim options = OpenOptions("secret")
        Run(Sub()
                options.txtPrinterAddress.Text = "localhost"
                options.chkRepeater.Checked = True
                options.txtRepeaterPort.Text = "/dev/no-such-port"
                options.btnOK.PerformClick()
            End Sub)
        ' Reference inequality shows a new printer control was made for the changed address, and
        ' the wait lasts until it connects.
        Ui.WaitUntil(Function() Field(_form, "_printerControl") IsNot oldPrinter AndAlso CType(Field(_form, "_printerControl"), PrinterControl).IsConnected)
        Assert.Equal("localhost", App.Configuration.Printer_IP_Address)
        ' Enabled with a port that does not exist, the repeater is still created.
        Assert.NotNull(Field(_form, "_barcodeRepeater"))

        options = OpenOptions("secret")
        Run(Sub()
                options.chkRepeater.Checked = False
                options.txtPrinterAddress.Text = "127.0.0.1"
                options.btnOK.PerformClick()
            End Sub)
        Ui.WaitUntil(Function() Field(_form, "_barcodeRepeater") Is Nothing AndAlso CType(Field(_form, "_printerControl"), PrinterControl).IsConnected)
    End Sub

    <Fact>
    Public Sub StatusLabelsFollowTheDevicesAndScanningRestarts()
        ' Both labels turn green while the devices run and red once the process is killed.
        ' Restarting it before the test ends keeps the devices up for the tests after it.
        Ui.WaitUntil(Function() _form.lblPrinterStatus.BackColor = Color.LimeGreen AndAlso _form.lblBarcodeStatus.BackColor = Color.LimeGreen)
        _standIns.StopDevices()
        Ui.WaitUntil(Function() _form.lblPrinterStatus.BackColor = Color.Red AndAlso _form.lblBarcodeStatus.BackColor = Color.Red)
        _standIns.StartDevices()
        Ui.WaitUntil(Function() _form.lblPrinterStatus.BackColor = Color.LimeGreen AndAlso _form.lblBarcodeStatus.BackColor = Color.LimeGreen)
        Assert.Equal("Ready", Run(Function() _form.lblPrinterStatus.Text))
    End Sub

    <Fact>
    Public Sub TheLicenceCheckStopsTheRunAndTileJobs()
        Dim runNumber = App.Configuration.CurrentProductionRun
        Run(Sub() _form.btnStartProductionRun.PerformClick())
        ' Neither the outbound nor the end-run handler leaves the waiting state, and the run
        ' number is unchanged.
        CallPrivate(_form, "OnOutboundClick", Nothing, EventArgs.Empty)
        CallPrivate(_form, "OnEndProdRunClick", Nothing, EventArgs.Empty)
        Assert.Equal(FrmMain.SysState.WaitingForProductionRun, State(_form))
        Assert.Equal(runNumber, App.Configuration.CurrentProductionRun)

        Dim queued = _form.PrintQueue.Count
        Run(Sub()
                ' The tile added last is clicked through Control's protected OnClick, which raises
                ' its Click event. The outbound click queues one label; the inbound double click
                ' opens no ticket.
                _form.AddOutboundTile("1-BF", New UnitMaster(), New VelvalinLabel With {.LabelNum = "777"})
                Dim tile = _form.tcOutbound.Controls(_form.tcOutbound.Controls.Count - 1)
                GetType(Control).GetMethod("OnClick", BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(tile, {EventArgs.Empty})
                CallPrivate(_form, "AddInboundTile", "10002", "")
                tile = _form.tcInbound.Controls(_form.tcInbound.Controls.Count - 1)
                GetType(Control).GetMethod("OnDoubleClick", BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(tile, {EventArgs.Empty})
            End Sub)
        Assert.Equal(queued + 1, _form.PrintQueue.Count)
        Assert.Empty(Run(Function() Application.OpenForms.OfType(Of FrmTicket)().ToList()))
    End Sub

    <Fact>
    Public Sub OutboundCreateChecksTheSeparationAndAddsATile()
        Dim rip = CType(Field(_form, "_machineCenters"), List(Of MachineCenter)).First(Function(m) m.MachineCenter = "Rip")
        ' Starting from 57, the last new label is "058" and the counter ends at 59.
        _form.CurrentLabelNum = 57
        Dim totals = {_form.TotalInput, _form.TotalOutput}
        Post(Sub()
                 ' Shown modally from a posted delegate and disposed by Using once ShowDialog
                 ' returns.
                 Using create As New FrmOutboundCreate(_form, rip, New ProductionRunMaster With {.ProdRun = "042"}, 0)
                     create.ShowDialog()
                 End Using
             End Sub)
        Dim frm = WaitForForm(Of FrmOutboundCreate)()
        Assert.Equal({"BF", "Thickness", "Species", "Grade", "Width", "Vendor", "Work Center", "Counted By"},
                     Run(Function() frm.dgvInputs.Rows.Cast(Of DataGridViewRow)().Where(Function(r) Not r.IsNewRow).Select(Function(r) CStr(r.Cells(0).Value)).ToArray()))
        Run(Sub()
                ' Fills the first six rows in order: 20 BF of 4/4 Oak, grade Sel, no width, vendor
                ' Hill.
                For Each value In {"20", "4/4", "Oak", "Sel", "", "Hill"}.Select(Function(v, i) New With {v, i})
                    frm.dgvInputs.Rows(value.i).Cells(1).Value = value.v
                Next
                frm.cbType.Text = "Board"
                ' "7,7" fails the format check, and "25," is one amount above the 20 BF input and
                ' is refused; "5;7," splits into 5 and 7 BF.
                frm.teSeparation.Text = "7,7"
            End Sub)
        Post(Sub() frm.btnCreate.PerformClick())
        Assert.Equal("Invalid Separation Format!", Answer())
        Run(Sub() frm.teSeparation.Text = "25,")
        Post(Sub() frm.btnCreate.PerformClick())
        Assert.StartsWith("The amount of separated product can't be greater", Answer())

        Run(Sub() frm.teSeparation.Text = "5;7,")
        Post(Sub() frm.btnCreate.PerformClick())
        Ui.WaitUntil(Function() Not frm.Visible)
        Assert.Equal("Hill", _form.mVendor)
        ' One label per separated amount: 5 BF and then 7 BF, whose label is the one shown in the
        ' outbound tile.
        Assert.Equal("5", _form.PrintQueue(_form.PrintQueue.Count - 2).BF)
        Dim label = _form.PrintQueue.Last()
        Assert.Equal({"058", "Oak-4/4-Sel", "4/4", "7", "Board", "Outbound"}, {label.LabelNum, label.ItemCode, label.ProductSize, label.BF, label.Type, label.Direction})
        Assert.Equal({"058", "7-BF"}, Run(Function() _form.tgOutbound.Items.Last().Elements.Select(Function(e) e.Text).ToArray()))
        Assert.Equal(59, _form.CurrentLabelNum)
        ' Input grows by the 20 BF entered and output by 5 + 7 = 12.
        Assert.Equal({totals(0) + 20, totals(1) + 12}, {_form.TotalInput, _form.TotalOutput})
    End Sub

    <Fact>
    Public Sub ScansDuringARunKeepEveryUnitOfTheRun()
        ' Its own form, so forcing a machine centre, run and state through reflection leaves the
        ' shared fixture form alone.
        Dim form = StartMainForm()
        Dim rip = CType(Field(form, "_machineCenters"), List(Of MachineCenter)).First(Function(m) m.MachineCenter = "Rip")
        GetType(FrmMain).GetField("_currentMachineCenter", BindingFlags.Instance Or BindingFlags.NonPublic).SetValue(form, rip)
        GetType(FrmMain).GetField("_currentProductionRun", BindingFlags.Instance Or BindingFlags.NonPublic).SetValue(form, New ProductionRunMaster With {.ProdRun = "042"})
        Run(Sub() CallPrivate(form, "SetState", FrmMain.SysState.Processing))
        WaitForCore(form)
        ' 10001 is added without a prompt; the unknown 55555 opens FrmInput, so it is posted and
        ' accepted there.
        Run(Sub() CallPrivate(form, "ProcessScannedUnit", "10001"))
        WaitForCore(form)
        Post(Sub() CallPrivate(form, "ProcessScannedUnit", "55555"))
        Dim input = WaitForForm(Of FrmInput)()
        Run(Sub() input.AcceptButton.PerformClick())
        Ui.WaitUntil(Function() form.lblPrevScanUnit.Text.EndsWith("55555"))
        WaitForCore(form)
        ' Scanning 10001 again is refused, and the unit list still holds each unit once.
        Post(Sub() CallPrivate(form, "ProcessScannedUnit", "10001"))
        Assert.Equal("Previously Scanned In", Answer())
        Assert.Equal({10001L, 55555L}, Run(Function() CType(Field(form, "_unitMasters"), List(Of UnitMaster)).Select(Function(u) u.InboundUnit).ToArray()))
        Assert.Equal(2, Run(Function() form.tgInbound.Items.Count))
        Assert.Equal("Inbound Units (2)", Run(Function() form.lblInboundUnits.Text))
        WaitForCore(form)
        Dim found As New CoreUnitMasterResponse
        ' Asks the Core itself whether 55555 was stored with run 042.
        CType(Field(form, "coreClient"), CoreClientControl).UnitMaster_GetByInboundAndOutboundUnit(55555, 55555, found)
        Assert.Equal("042", found.UnitMasterList.Single().ProdRun)
        Run(Sub() form.Close())
        App.Configuration.InboundList = ""
    End Sub

    <Fact>
    Public Sub LabelFormatsFollowTheTypeAndEscapeZplCharacters()
        ' The item code holds ^ and ~, ZPL's command prefixes, and the output shows each replaced
        ' by a dot.
        Dim label As New VelvalinLabel("10002", "Oak^4~4", "4/4", "120", "80", "12", "10", "BF", "Hill", "Rip", "JD", "12/01/2026", "Outbound", "Rip", "M1")
        Dim zpl = _form.BuildVelvalinLabel(label)
        Assert.StartsWith("^XA", zpl)
        Assert.Contains("^FH\^FDOak.4.4^FS", zpl)
        Assert.Contains("^FDBF 80^FS", zpl)
        Assert.DoesNotContain("^FT480,660", zpl)
        ' A SPLITS item of type RDC-PC adds an extra field and joins its values with slashes. Type
        ' Other separates them with spaces, and no item code gives Nothing.
        label.ItemCode = "Oak SPLITS"
        label.Type = "RDC-PC"
        zpl = _form.BuildVelvalinLabel(label)
        Assert.Contains("^FT480,660^A0I,56,32^FH\^FD80^FS", zpl)
        Assert.Contains("^FDRDC-PC 80 / 120 / 12^FS", zpl)
        label.Type = "Other"
        Assert.Contains("^FDOther 80 120 12 10 ^FS", _form.BuildVelvalinLabel(label))
        label.ItemCode = Nothing
        Assert.Null(_form.BuildVelvalinLabel(label))
    End Sub

    <Fact>
    Public Sub PercentagesAndTicketNumbersFollowTheirRules()
        ' 1 of 3 is shown with two decimals as "33.33%"; a zero divisor gives "N/A".
        Assert.Equal("33.33%", _form.GetPercentageString(1, 3))
        Assert.Equal("N/A", _form.GetPercentageString(5, 0))
        ' Only strings of five or six digits pass; four digits or a letter fail.
        Assert.True(_form.IsFiveOrSixDigitNumber("12345"))
        Assert.True(_form.IsFiveOrSixDigitNumber("123456"))
        Assert.False(_form.IsFiveOrSixDigitNumber("1234"))
        Assert.False(_form.IsFiveOrSixDigitNumber("12a45"))
    End Sub
End Class
