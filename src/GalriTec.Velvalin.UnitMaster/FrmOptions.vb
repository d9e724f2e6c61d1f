''' <summary>
''' The station's options: the printer address, the barcode repeater and the machine center. OK
''' writes them to App.Configuration; Cancel changes nothing.
''' </summary>
Public Class FrmOptions
    Inherits Form

    ''' <summary>
    ''' Builds the options dialog: each control starts from the current App.Configuration values,
    ''' the machine center list comes from the caller, and OK writes the edited values back and
    ''' saves them. Cancel closes without writing, so the caller sees the configuration unchanged.
    ''' </summary>
    Public ReadOnly txtPrinterAddress As New TextBox With {.Location = New Point(220, 20), .Width = 240, .Text = App.Configuration.Printer_IP_Address}
    Public ReadOnly chkRepeater As New CheckBox With {.Location = New Point(220, 60), .Text = "Enabled", .Checked = App.Configuration.BarcodeRepeaterEnabled}
    Public ReadOnly txtRepeaterPort As New TextBox With {.Location = New Point(220, 100), .Width = 240, .Text = App.Configuration.BarcodeRepeaterComPort}
    ''' <summary>
    ''' DropDownList allows only the listed machine centers, never free text.
    ''' </summary>
    Public ReadOnly cbMachineCenter As New ComboBox With {.Location = New Point(220, 140), .Width = 240, .DropDownStyle = ComboBoxStyle.DropDownList}
    Public ReadOnly btnOK As New Button With {.Text = "OK", .DialogResult = DialogResult.OK, .Size = New Size(120, 50), .Location = New Point(100, 190)}

    Public Sub New(shutdown As Boolean, machineCenters As List(Of RenleTro.Velvalin.Core.MachineCenter))
        Text = "Options"
        ClientSize = New Size(500, 260)
        StartPosition = FormStartPosition.CenterParent
        Dim btnCancel As New Button With {.Text = "Cancel", .DialogResult = DialogResult.Cancel, .Size = New Size(120, 50), .Location = New Point(280, 190)}
        Controls.AddRange({New Label With {.Text = "Printer address", .Location = New Point(20, 20)}, txtPrinterAddress,
                           New Label With {.Text = "Barcode repeater", .Location = New Point(20, 60)}, chkRepeater,
                           New Label With {.Text = "Repeater port", .Location = New Point(20, 100)}, txtRepeaterPort,
                           New Label With {.Text = "Machine center", .Location = New Point(20, 140)}, cbMachineCenter, btnOK, btnCancel})
        If machineCenters IsNot Nothing Then cbMachineCenter.Items.AddRange(machineCenters.Select(Function(m) m.MachineCenter).ToArray())
        ' If the configured machine center is not in the list, nothing is selected, and OK then
        ' keeps the configured value.
        cbMachineCenter.SelectedItem = App.Configuration.MachineCenter
        AcceptButton = btnOK
        CancelButton = btnCancel
        ' OK's DialogResult closes the dialog, but this handler runs first, so the configuration
        ' is saved before ShowDialog returns to the caller.
        AddHandler btnOK.Click, AddressOf OnOKClick
    End Sub

    Private Sub OnOKClick(sender As Object, e As EventArgs)
        ' The address is trimmed, so surrounding spaces never count as a change when the caller
        ' compares old and new addresses.
        App.Configuration.Printer_IP_Address = txtPrinterAddress.Text.Trim()
        App.Configuration.BarcodeRepeaterEnabled = chkRepeater.Checked
        App.Configuration.BarcodeRepeaterComPort = txtRepeaterPort.Text.Trim()
        If cbMachineCenter.SelectedItem IsNot Nothing Then App.Configuration.MachineCenter = cbMachineCenter.SelectedItem.ToString()
        App.Configuration.Write()
    End Sub
End Class
