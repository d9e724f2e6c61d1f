<Collection("Stand-ins")>
Public Class UnitMasterStartTests

    Private ReadOnly _standIns As StandIns

    Public Sub New(standIns As StandIns)
        _standIns = standIns
    End Sub

    <Fact>
    Public Sub StartsToItsWorkingScreenWithTheCoreOnline()
        Dim form = StartMainForm()
        Ui.WaitUntil(Function() form.lblCoreStatus.BackColor = Color.LimeGreen AndAlso form.lblBarcodeStatus.BackColor = Color.LimeGreen)
        Assert.True(Run(Function() form.btnStartProductionRun.Visible))
        Assert.Equal({"Rip", "Scan", "Glue"}, CType(Field(form, "_machineCenters"), List(Of RenleTro.Velvalin.Core.MachineCenter)).Select(Function(m) m.MachineCenter))
        Assert.Equal("ZBR4412345", Field(form, "_printerSerialNumber"))
        Dim activity = IO.File.ReadAllText(IO.Path.Combine("logs", "Activity.log"))
        Assert.Contains("Label Printer Connected", activity)
        Assert.Contains("WaitingForProductionRun", activity)
        Run(Sub() form.Close())
    End Sub
End Class
