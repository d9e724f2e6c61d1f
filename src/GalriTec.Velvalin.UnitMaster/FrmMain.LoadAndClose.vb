' Sets up logging, window state, empty inbound and outbound lists and a Windows event log when the
' form loads. On closing, both lists are saved to the configuration as comma-joined strings, the
' core, printer, scanner and repeater links are shut down, and windowless printTimer processes are
' killed. Window state is saved only once the form has closed. The closing code reads both lists,
' so it relies on OnLoad having created them.
Imports RenleTro.Velvalin.Core
Imports RenleTro.Logger

Partial Public Class FrmMain
    Inherits System.Windows.Forms.Form

    Protected Overrides Sub OnLoad(e As EventArgs)

        'initialize activity logger
        If App.Configuration.VerboseLoggingEnabled Then
            ' The verbose setting picks the level of this file logger, which is added before
            ' anything else during loading.
            AppLogger.Add(New FileLogger(LogLevel.Verbose))
        Else
            AppLogger.Add(New FileLogger(LogLevel.Info))
        End If

        ' The base call raises the form's Load event for any attached handlers.
        MyBase.OnLoad(e)

        'centralized method for restoring window state
        RestoreWindowState()

        'inbound unit list
        _unitMasters = New List(Of RenleTro.Velvalin.Core.UnitMaster)

        'outbound unit list
        _outboundEntries = New List(Of String)

        ' Errors during state or event log setup are logged and do not stop the form from loading.
        Try

            ActivityLogger.Log("FrmMain - OnLoad")

            If App.Configuration.VerboseLoggingEnabled Then
                AppLogger.Add(New FileLogger(LogLevel.Trace))
            Else
                AppLogger.Add(New FileLogger(LogLevel.Info))
            End If

            'set system state
            SetState(SysState.Startup)

            ' If creating the source throws, elog is not assigned on the next line.
            If Not EventLog.SourceExists(EVENTLOGGER_SOURCE) Then EventLog.CreateEventSource(EVENTLOGGER_SOURCE, EVENTLOGGER_LOGNAME)
            elog = New EventLog(EVENTLOGGER_LOGNAME) With {.Source = EVENTLOGGER_SOURCE}

        Catch ex As Exception
            AppLogger.LogMsg(LogLevel.Error, "FrmMain - OnLoad", ex.Message + " StackTrace: " + ex.ToString())
        End Try
    End Sub

    Protected Overrides Sub OnFormClosing(e As FormClosingEventArgs)

        MyBase.OnFormClosing(e)

        ' Each InboundUnit is followed by a comma, so units 3 and 7 give "3,7,".
        If _unitMasters.Count > 0 Then
            Dim inBuilder As String
            For Each item In _unitMasters
                inBuilder += item.InboundUnit.ToString() + ","
            Next
            App.Configuration.InboundList = inBuilder
        Else
            App.Configuration.InboundList = ""
        End If

        If _outboundEntries.Count > 0 Then
            Dim outBuilder As String = ""
            For Each outbound In _outboundEntries
                outBuilder += outbound + ","
            Next
            App.Configuration.OutboundList = outBuilder
        Else
            App.Configuration.OutboundList = ""
        End If

        App.Configuration.Write()

        'shutdown
        DisconnectCore()
        DisconnectPrinter()
        StopBarcodeScanning()
        DisconnectBarcodeRepeater()

        ActivityLogger.Log("Shutdown - user button press")

        ' Only printTimer processes with an empty main window title are killed.
        Dim processes = Diagnostics.Process.GetProcessesByName("printTimer")
        For Each timerProcess As Diagnostics.Process In processes
            If timerProcess.MainWindowTitle = "" Then
                timerProcess.Kill()
            End If
        Next

    End Sub

    Protected Overrides Sub OnFormClosed(e As FormClosedEventArgs)
        MyBase.OnFormClosed(e)

        'centralized method for saving window state
        SaveWindowState()
    End Sub

End Class
