' Holds the state of the main form of a labelling station: the printer and machine-center
' selection, the current production run and its unit masters, and scan tracking. It also holds
' input and output counts, label field values, a print queue, barcode input objects and event-log
' settings. Two ZPL label templates, one plain and one marked with an asterisk, are filled through
' String.Format. Disposal releases the designer component container and then the base Form.
Imports Westwind
Imports System.Drawing.Printing
Imports System.Windows
Imports System.Runtime.InteropServices
Imports System.Net.NetworkInformation

Imports RenleTro
Imports RenleTro.ZEngine
Imports RenleTro.Zebra.BarcodeEngine
Imports RenleTro.Velvalin.Core
Imports RenleTro.Velvalin.Core.CoreClientControl


<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class FrmMain
    Inherits System.Windows.Forms.Form

    'Required by the Windows Form Designer
    Private _components As System.ComponentModel.IContainer

    ''' <summary>
    ''' Declared WithEvents, so Handles clauses can attach handlers to this picture box's events.
    ''' </summary>
    Friend WithEvents picMELLELIO As PictureBox

#Region "Member Declarations"

    Private _printerControl As PrinterControl
    Private _currentMachineCenter As MachineCenter
    Private _machineCenters As List(Of MachineCenter)

    Private _currentProductionRun As ProductionRunMaster
    ''' <summary>
    ''' Qualified in full so the name resolves to the core type without ambiguity.
    ''' </summary>
    Private _unitMasters As List(Of RenleTro.Velvalin.Core.UnitMaster)

    Private _printerSerialNumber As String
    Private _printerMacAddress As String

    ''' <summary>
    ''' Current and previous states are kept as a pair, so the prior value survives each update of
    ''' the current one.
    ''' </summary>
    Private _currentState As SysState
    Private _previousState As SysState

    Private _lastScanTime As Date
    Private _lastTag As String

    Public TotalInput As Integer
    Public TotalOutput As Integer

    Public CurrentLabelNum As Integer

    Private _outboundEntries As List(Of String)

    ''' <summary>
    ''' These fields have no As clause, so they are typed Object and take any value without
    ''' conversion. When formatted into a template, each one contributes its ToString output.
    ''' </summary>
    Public mThickness
    Public mGrade
    Public mSpecies
    Public mGlueUpRatio
    Public mWidth
    Public mWorkCenter
    Public mVendor
    Public mCountedBy

    Public InboundCount As Integer
    Public OutboundCount As Integer

    ''' <summary>
    ''' Created with the form, so it starts empty rather than Nothing. Because it is public, other
    ''' code can add to it or replace it.
    ''' </summary>
    Public PrintQueue As New List(Of VelvalinLabel)

    Public mCoreConnected As Boolean
    Private _isLoaded As Boolean

    ' Event log settings
    Public Const EVENTLOGGER_SOURCE As String = "GalriTec.Velvalin.UnitMaster"
    ''' <summary>
    ''' Source is the name entries are tagged with, and the log name is the event log that source is
    ''' registered under.
    ''' </summary>
    Public Const EVENTLOGGER_LOGNAME As String = "GalriTec"
    ''' <summary>
    ''' As a field with no initializer it stays Nothing until assigned, so writing entries before
    ''' then throws a NullReferenceException.
    ''' </summary>
    Public elog As System.Diagnostics.EventLog


    ' LABEL TEMPLATES

    Public Const TEMPLATE_VelvalinLabel As String = "^XA
^PW639
^LL960
^CF0,40
^FO240,80^FDABC Co^FS
^CF0,45
^FO475,100^FD{0}^FS
^CF0,20
^FO30,165^FDItem Code^FS
^FO120,178^GB480,3,3^FS
^CF0,30
^FO130,150^FD{1}^FS
^CF0,20
^FO30,235^FDProduct Size^FS
^FO135,248^GB465,3,3^FS
^CF0,30
^FO145,220^FD{2}^FS
^CF0,20
^FO30,305^FDLF^FS
^FO60,318^GB540,3,3^FS
^CF0,30
^FO65,290^FD{3}^FS
^CF0,20
^FO30,375^FDBF^FS
^FO60,388^GB540,3,3^FS
^CF0,30
^FO65,360^FD{4}^FS
^CF0,20
^FO30,445^FDPC^FS
^FO60,458^GB300,3,3^FS
^CF0,30
^FO65,430^FD{5}^FS
^CF0,20
^FO370,445^FDLengths^FS
^FO440,458^GB160,3,3^FS
^CF0,30
^FO445,430^FD{6}^FS
^FO30,480^GB570,3,5^FS
^CF0,20
^FO100,500^FDBlanks^FS
^FO240,500^FDS4S^FS
^FO340,500^FDHandrail^FS
^FO480,500^FDRe-Rip^FS
^FO95,560^FDFJ Block^FS
^FO225,560^FDCustom^FS
^CF0,15
^FO310,575^GB140,3,2^FS
^FO365,583^FDother^FS
^CF0,20
^FO483,560^FDFJBlank^FS
^FO30,600^GB570,3,5^FS
^CF0,20
^FO30,650^FDVendor^FS
^FO100,663^GB500,3,3^FS
^CF0,30
^FO100,635^FD{7}^FS
^CF0,20
^FO30,720^FDWork Center^FS
^FO135,733^GB465,3,3^FS
^CF0,30
^FO140,705^FD{8}^FS
^CF0,20
^FO30,790^FDCounted By^FS
^FO130,808^GB230,3,3^FS
^CF0,30
^FO135,780^FD{9}^FS
^CF0,20
^FO370,790^FDDate^FS
^FO410,808^GB190,3,3^FS
^CF0,30
^FO450,780^FD{10}^FS
^BY2,2,50
^FO210,840^BC^FD{0}^FS
^XZ"

    ''' <summary>
    ''' Same layout as TEMPLATE_VelvalinLabel plus a large asterisk at the top left. Both are 639
    ''' dots wide and 960 dots long (^PW, ^LL) and fill the same String.Format slots: {0} counter
    ''' (printed in the header and encoded as the Code 128 barcode), {1} item code, {2} product
    ''' size, {3} LF, {4} BF, {5} PC, {6} lengths, {7} vendor, {8} work center, {9} counted by, {10}
    ''' date. Keep the two templates in step when moving or adding fields, so one argument list
    ''' serves both.
    ''' </summary>
    Public Const TEMPLATE_MarkedVelvalinLabel As String = "^XA
^PW639
^LL960
^CF0,100
^FO30,70^FD*^FS
^CF0,40
^FO240,80^FDABC Co^FS
^CF0,45
^FO475,100^FD{0}^FS
^CF0,20
^FO30,165^FDItem Code^FS
^FO120,178^GB480,3,3^FS
^CF0,30
^FO130,150^FD{1}^FS
^CF0,20
^FO30,235^FDProduct Size^FS
^FO135,248^GB465,3,3^FS
^CF0,30
^FO145,220^FD{2}^FS
^CF0,20
^FO30,305^FDLF^FS
^FO60,318^GB540,3,3^FS
^CF0,30
^FO65,290^FD{3}^FS
^CF0,20
^FO30,375^FDBF^FS
^FO60,388^GB540,3,3^FS
^CF0,30
^FO65,360^FD{4}^FS
^CF0,20
^FO30,445^FDPC^FS
^FO60,458^GB300,3,3^FS
^CF0,30
^FO65,430^FD{5}^FS
^CF0,20
^FO370,445^FDLengths^FS
^FO440,458^GB160,3,3^FS
^CF0,30
^FO445,430^FD{6}^FS
^FO30,480^GB570,3,5^FS
^CF0,20
^FO100,500^FDBlanks^FS
^FO240,500^FDS4S^FS
^FO340,500^FDHandrail^FS
^FO480,500^FDRe-Rip^FS
^FO95,560^FDFJ Block^FS
^FO225,560^FDCustom^FS
^CF0,15
^FO310,575^GB140,3,2^FS
^FO365,583^FDother^FS
^CF0,20
^FO483,560^FDFJBlank^FS
^FO30,600^GB570,3,5^FS
^CF0,20
^FO30,650^FDVendor^FS
^FO100,663^GB500,3,3^FS
^CF0,30
^FO100,635^FD{7}^FS
^CF0,20
^FO30,720^FDWork Center^FS
^FO135,733^GB465,3,3^FS
^CF0,30
^FO140,705^FD{8}^FS
^CF0,20
^FO30,790^FDCounted By^FS
^FO130,808^GB230,3,3^FS
^CF0,30
^FO135,780^FD{9}^FS
^CF0,20
^FO370,790^FDDate^FS
^FO410,808^GB190,3,3^FS
^CF0,30
^FO450,780^FD{10}^FS
^BY2,2,50
^FO210,840^BC^FD{0}^FS
^XZ"

#End Region


#Region "Barcode Object Declarations"

    Private _barcodeEngine As RenleTro.Zebra.BarcodeEngine.BarcodeEngine

    ' Barcode input source
    Private _activeScanner As RenleTro.Zebra.BarcodeEngine.scanner

    Private _barcodeRepeater As RenleTro.Communications.SerialConnection

#End Region

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' Try/Finally makes sure the base Form still disposes even when disposing the container
        ' throws.
        Try
            ' When disposing is False, the call comes from finalization, where managed objects
            ' must not be touched. The container is also Nothing if the designer created no
            ' components.
            If disposing AndAlso _components IsNot Nothing Then
                _components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

End Class
