' Answers a ticket lookup with an auth token, the label number and an optional VelvalinLabel, or
' with a CoreMessage error code and message. The constructor used decides which set is filled.
Imports System.Runtime.Serialization

<Serializable()>
<CLSCompliant(False)>
<Runtime.Serialization.DataContract()>
<DebuggerDisplay("{ToString(),nq}")>
Public Class CoreTicketLogResponse
    Inherits RenleTro.Velvalin.Core.CoreMessage

    <Runtime.Serialization.DataMember(IsRequired:=True, Order:=0)>
    Public AuthToken As String

    <Runtime.Serialization.DataMember(IsRequired:=False, Order:=1)>
    Public LabelNum As String

    <Runtime.Serialization.DataMember(IsRequired:=False, Order:=2)>
    Public TicketResponse As VelvalinLabel

    Public Sub New()
    End Sub

    Public Sub New(ErrCode As ErrorCode, ErrMsg As String)
        MyBase.New(ErrCode, ErrMsg)
    End Sub

    ''' <summary>
    ''' TicketResponse stays Nothing here and must be assigned afterwards if a label is to be
    ''' returned.
    ''' </summary>
    Public Sub New(AuthToken As String, LabelNum As String)
        Me.AuthToken = AuthToken
        Me.LabelNum = LabelNum
    End Sub

End Class
