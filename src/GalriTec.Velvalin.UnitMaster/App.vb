Imports Westwind.Utilities.Configuration

''' <summary>
''' The program's start and its settings.
''' </summary>
Public Class App

    Public Shared Configuration As UnitMasterConfiguration

    <STAThread()>
    Public Shared Sub Main()
        Configuration = New UnitMasterConfiguration()
        Configuration.Initialize()
        Application.EnableVisualStyles()
        Application.Run(New FrmMain())
    End Sub
End Class

''' <summary>
''' The station's settings, kept in the UnitMasterConfiguration section of the program's .config
''' file; Write() saves them there.
''' </summary>
Public Class UnitMasterConfiguration
    Inherits AppConfiguration

    Public Property VerboseLoggingEnabled As Boolean
    Public Property InboundList As String = ""
    Public Property OutboundList As String = ""
    Public Property InstalledResourceCode As String = ""
    Public Property Printer_IP_Address As String = "127.0.0.1"
    Public Property BarcodeRepeaterEnabled As Boolean
    Public Property BarcodeRepeaterComPort As String = "/dev/ttyS0"
    Public Property Bounds As Rectangle
    Public Property WindowState As FormWindowState
    Public Property Previous_Time_Interval As Date
    Public Property MachineCenter As String = "Rip"
    Public Property CurrentProductionRun As Integer = 41
    Public Property MachineID As String = "M1"
    Public Property CoreEndPointName As String = "VelvalinCore"
    Public Property StationName As String = "Rip Station 1"
End Class
