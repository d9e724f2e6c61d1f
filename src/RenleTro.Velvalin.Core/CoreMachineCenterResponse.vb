' Carries either an auth token with a list of MachineCenter records or, through the CoreMessage
' base, an error code and message. The constructor chosen decides which of the two is filled.
Imports System.Runtime.Serialization

<Serializable()>
<CLSCompliant(False)>
<Runtime.Serialization.DataContract()>
<DebuggerDisplay("{ToString(),nq}")>
Public Class CoreMachineCenterResponse

    Inherits RenleTro.Velvalin.Core.CoreMessage

    <Runtime.Serialization.DataMember(IsRequired:=True, Order:=0)>
    Public AuthToken As String

    <Runtime.Serialization.DataMember(IsRequired:=False, Order:=1)>
    Public MachineCenterList As List(Of MachineCenter)

    Public Sub New()
    End Sub

    Public Sub New(ErrCode As ErrorCode, ErrMsg As String)
        MyBase.New(ErrCode, ErrMsg)
    End Sub

    ''' <summary>
    ''' Keeps the caller's list reference, so later changes to that list show up in this response.
    ''' </summary>
    Public Sub New(AuthToken As String, pMachineCenterList As List(Of MachineCenter))
        Me.AuthToken = AuthToken
        Me.MachineCenterList = pMachineCenterList
    End Sub
End Class
