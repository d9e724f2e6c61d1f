Imports System.Net.Sockets
Imports System.Reflection
Imports System.Threading

''' <summary>
''' Links the name used by the test classes' Collection attributes to one StandIns instance. xUnit
''' builds it before the collection's first test and disposes it after the last, so those classes
''' share it and never run in parallel.
''' </summary>
<CollectionDefinition("Stand-ins")>
Public Class StandInsCollection
    Implements ICollectionFixture(Of StandIns)
End Class

''' <summary>
''' The Core stand-in hosted in the test process, the Zebra devices stand-in as a process, and the
''' program's settings pointed at them.
''' </summary>
Public Class StandIns
    Implements IDisposable

    Public ReadOnly Core As New CoreHost()
    Private _devices As Process

    Public Sub New()
        App.Configuration = New UnitMasterConfiguration()
        App.Configuration.Initialize()
        App.Configuration.Printer_IP_Address = "127.0.0.1"
        App.Configuration.InboundList = ""
        App.Configuration.BarcodeRepeaterEnabled = False
        ' Clears earlier output so PrintedLabels only sees this run's labels; a missing file is no
        ' error.
        IO.File.Delete("labels.zpl")
        StartDevices()
    End Sub

    Public Sub StartDevices()
        _devices = Process.Start(New ProcessStartInfo("mono", "ZebraDevices.exe ZBR4412345 00:07:4d:5a:12:34 labels.zpl") With {
                                 .UseShellExecute = False, .RedirectStandardInput = True})
        Ui.WaitUntil(Function()
                         Try
                             Using probe As New TcpClient("127.0.0.1", 9100)
                                 Return True
                             End Using
                         Catch ex As SocketException
                             Return False
                         End Try
                     End Function, onUiThread:=False)
    End Sub

    Public Sub StopDevices()
        ' WaitForExit makes sure the process is gone before StartDevices may run again.
        If Not _devices.HasExited Then _devices.Kill()
        _devices.WaitForExit()
    End Sub

    Public Sub Scan(code As String)
        _devices.StandardInput.WriteLine(code)
        ' Flush sends the line at once rather than when the writer's buffer fills.
        _devices.StandardInput.Flush()
    End Sub

    Public Shared Function PrintedLabels() As String
        Return If(IO.File.Exists("labels.zpl"), IO.File.ReadAllText("labels.zpl"), "")
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        StopDevices()
        Core.Dispose()
    End Sub
End Class

''' <summary>
''' One Windows Forms thread for the whole run: forms are made and used on it, and a dialog that a
''' click opens is found among the open forms.
''' </summary>
Public Module Ui
    ''' <summary>
    ''' Its handle is created on the forms thread, so Invoke and BeginInvoke on it run delegates
    ''' there.
    ''' </summary>
    Private _marshal As Control

    Private Function Marshal() As Control
        SyncLock GetType(Ui)
            If _marshal Is Nothing Then
                ' ready is set only once the control and its handle exist, so no caller invokes
                ' through a missing control.
                Dim ready As New ManualResetEventSlim()
                Dim thread As New Thread(Sub()
                                             _marshal = New Control()
                                             _marshal.CreateControl()
                                             ready.Set()
                                             ' The message loop runs for the rest of the process
                                             ' and executes every invoked delegate; as a
                                             ' background thread it does not keep the process
                                             ' alive.
                                             Application.Run()
                                         End Sub) With {.IsBackground = True}
                thread.SetApartmentState(ApartmentState.STA)
                thread.Start()
                ready.Wait()
            End If
            Return _marshal
        End SyncLock
    End Function

    Public Function Run(Of T)(f As Func(Of T)) As T
        ' Invoke waits for f on the forms thread and rethrows what it throws; its Object result is
        ' cast back to T.
        Return CType(Marshal().Invoke(f), T)
    End Function

    Public Sub Run(a As Action)
        Marshal().Invoke(a)
    End Sub

    ''' <summary>
    ''' Runs a on the forms thread without waiting, for a click that opens a modal dialog.
    ''' </summary>
    Public Sub Post(a As Action)
        ' BeginInvoke returns at once, leaving the test thread free to close the dialog while the
        ' delegate sits inside the modal loop.
        Marshal().BeginInvoke(a)
    End Sub

    ''' <summary>
    ''' The condition is checked before the deadline, so it runs at least once. With the defaults
    ''' that is a check every 100 ms for about 20 seconds, then a TimeoutException.
    ''' </summary>
    Public Sub WaitUntil(condition As Func(Of Boolean), Optional seconds As Integer = 20, Optional onUiThread As Boolean = True)
        Dim deadline = Date.Now.AddSeconds(seconds)
        While Not If(onUiThread, Run(condition), condition())
            If Date.Now > deadline Then Throw New TimeoutException("condition not met")
            Thread.Sleep(100)
        End While
    End Sub

    Public Function WaitForForm(Of T As Form)(Optional match As Func(Of T, Boolean) = Nothing) As T
        Dim found As T = Nothing
        WaitUntil(Function()
                      ' Only visible forms match; found keeps the form from the last check, which
                      ' is the match once the wait ends.
                      found = Application.OpenForms.OfType(Of T)().FirstOrDefault(Function(f) f.Visible AndAlso (match Is Nothing OrElse match(f)))
                      Return found IsNot Nothing
                  End Function)
        Return found
    End Function

    ''' <summary>
    ''' Waits for a message box, closes it and returns its text.
    ''' </summary>
    Public Function Answer(Optional result As DialogResult = DialogResult.OK) As String
        Dim box = WaitForForm(Of RenleTro.Windows.Forms.BigMessageBox)()
        ' Setting DialogResult on a modally shown form closes it; the text is read after it
        ' closes.
        Run(Sub() box.DialogResult = result)
        Return box.Message
    End Function

    Public Function StartMainForm() As FrmMain
        Dim form = Run(Function() New FrmMain())
        Run(Sub() form.Show())
        Ui.WaitUntil(Function() State(form) = FrmMain.SysState.WaitingForProductionRun)
        Return form
    End Function

    Public Function Field(form As Object, name As String) As Object
        ' Finds private fields too; an unknown name leaves GetField with Nothing, so GetValue
        ' throws NullReferenceException.
        Return form.GetType().GetField(name, BindingFlags.Instance Or BindingFlags.NonPublic Or BindingFlags.Public).GetValue(form)
    End Function

    Public Function State(form As FrmMain) As FrmMain.SysState
        Return CType(Field(form, "_currentState"), FrmMain.SysState)
    End Function

    Public Sub CallPrivate(form As Object, name As String, ParamArray args As Object())
        ' Only non-public methods are searched, so a public name fails the same way.
        form.GetType().GetMethod(name, BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(form, args)
    End Sub
End Module
