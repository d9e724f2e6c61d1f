Imports System.Runtime.Serialization

''' <summary>
''' What went wrong in a Core call. NoError is the only value that is not an error.
''' </summary>
<DataContract()>
Public Enum ErrorCode
    <EnumMember()> NoError = 0
    <EnumMember()> SocketFault
    <EnumMember()> NoItemsFoundInQuery
    <EnumMember()> AuthenticationFailed
    <EnumMember()> InvalidAuthToken
    <EnumMember()> DuplicateRecord
    <EnumMember()> RecordNotFound
End Enum

<DataContract()>
Public Enum StationStatus
    <EnumMember()> Offline = 0
    <EnumMember()> Online
    <EnumMember()> Busy
End Enum

''' <summary>
''' The base of every Core response: the error code and its message.
''' </summary>
<Serializable()>
<DataContract()>
Public Class CoreMessage

    <DataMember(IsRequired:=True, Order:=0)>
    Public ErrCode As ErrorCode

    <DataMember(IsRequired:=True, Order:=1)>
    Public ErrMsg As String

    ''' <summary>
    ''' No error, with an empty message.
    ''' </summary>
    Public Sub New()
        ErrCode = ErrorCode.NoError
        ErrMsg = ""
    End Sub

    Public Sub New(ErrCode As ErrorCode, ErrMsg As String)
        Me.ErrCode = ErrCode
        Me.ErrMsg = ErrMsg
    End Sub

    Public ReadOnly Property IsError As Boolean
        Get
            Return ErrCode <> ErrorCode.NoError
        End Get
    End Property
End Class

''' <summary>
''' The plain answer of inserts, updates and SetStationStatus.
''' </summary>
<Serializable()>
<DataContract()>
Public Class CoreResponse
    Inherits CoreMessage

    Public Sub New()
    End Sub

    Public Sub New(ErrCode As ErrorCode, ErrMsg As String)
        MyBase.New(ErrCode, ErrMsg)
    End Sub
End Class
