' Holds one antenna's RFID settings at a station portal as a data-contract message that also
' carries CoreMessage's error code and message. ToString, Compare, CompareTo and the = and <>
' operators all judge a row by the same nine settings fields and leave out RecId and TimeStamp, so
' a stored row can be checked against an edited copy for changes.
Imports System.Runtime.Serialization

<Serializable()>
<DataContract()>
<CLSCompliant(False)>
<DebuggerDisplay("{ToString(),nq}")>
Public Class AntennaMaster
    Inherits CoreMessage

    ''' <summary>
    ''' The = Nothing initializers give value defaults: 0 for the Integer fields, 0.0 for TxPower
    ''' and DateTime.MinValue for TimeStamp.
    ''' </summary>
    <DataMember(Order:=0)>
    Public RecId As Integer = Nothing

    <DataMember(Order:=1)>
    Public StationName As String = Nothing

    <DataMember(Order:=2)>
    Public PortalName As String = Nothing

    <DataMember(Order:=3)>
    Public AntennaID As Integer = Nothing

    <DataMember(Order:=4)>
    Public RFIDAntenna As Integer = Nothing

    <DataMember(Order:=5)>
    Public TxPower As Double = Nothing

    <DataMember(Order:=6)>
    Public RxSensitivity As Integer = Nothing

    <DataMember(Order:=7)>
    Public Enabled As Boolean

    <DataMember(Order:=8)>
    Public TagMgrTimeOut As Integer = Nothing

    <DataMember(Order:=9)>
    Public TagMgrDupTime As Integer = Nothing

    <DataMember(Order:=10)>
    Public TimeStamp As DateTime = Nothing

    ''' <summary>
    ''' Sets the inherited error fields directly rather than through a base constructor, and the
    ''' settings keep their defaults.
    ''' </summary>
    Public Sub New(ErrCode As ErrorCode, ErrMsg As String)
        Me.ErrCode = ErrCode
        Me.ErrMsg = ErrMsg
    End Sub

    Public Sub New()
    End Sub

    Public Overrides Function ToString() As String
        ' A Nothing name becomes empty. For example, "S1", Nothing, 2, 1, 30, -70, True, 5 and 10
        ' gives "S1,,2,1,30,-70,True,5,10".
        Return String.Join(",", StationName, PortalName, AntennaID.ToString, RFIDAntenna.ToString, TxPower.ToString, RxSensitivity.ToString, Enabled.ToString, TagMgrTimeOut.ToString, TagMgrDupTime.ToString)
    End Function

    ''' <summary>
    ''' RecId and TimeStamp are not compared, so two rows with the same settings match. Both
    ''' arguments must be non-Nothing. TxPower needs exact Double equality.
    ''' </summary>
    Public Shared Function Compare(am1 As AntennaMaster, am2 As AntennaMaster) As Boolean
        ' And does not short-circuit, so all nine tests run. VB string = treats Nothing and "" as
        ' equal.
        Return (am1.StationName = am2.StationName) And
            (am1.PortalName = am2.PortalName) And
            (am1.AntennaID = am2.AntennaID) And
            (am1.RFIDAntenna = am2.RFIDAntenna) And
            (am1.TxPower = am2.TxPower) And
            (am1.RxSensitivity = am2.RxSensitivity) And
            (am1.Enabled = am2.Enabled) And
            (am1.TagMgrTimeOut = am2.TagMgrTimeOut) And
            (am1.TagMgrDupTime = am2.TagMgrDupTime)
    End Function

    Public Function CompareTo(AntMaster As AntennaMaster) As Boolean
        Return Compare(Me, AntMaster)
    End Function

    Public Shared Operator =(am1 As AntennaMaster, am2 As AntennaMaster) As Boolean
        Return am1.CompareTo(am2)
    End Operator

    Public Shared Operator <>(am1 As AntennaMaster, am2 As AntennaMaster) As Boolean
        Return Not am1.CompareTo(am2)
    End Operator

End Class
