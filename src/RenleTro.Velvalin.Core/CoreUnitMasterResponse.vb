' Returns an auth token with a list of UnitMaster records, or a CoreMessage error code and message
' when the error constructor is used instead.
Imports System.Runtime.Serialization

<Serializable()>
<CLSCompliant(False)>
<DebuggerDisplay("{ToString(),nq}")>
<Runtime.Serialization.DataContract()>
Public Class CoreUnitMasterResponse
    Inherits RenleTro.Velvalin.Core.CoreMessage

    <Runtime.Serialization.DataMember(IsRequired:=True, Order:=0)>
    Public AuthToken As String

    <Runtime.Serialization.DataMember(IsRequired:=False, Order:=1)>
    Public UnitMasterList As List(Of UnitMaster)

    Public Sub New()
    End Sub

    Public Sub New(ErrCode As ErrorCode, ErrMsg As String)
        MyBase.New(ErrCode, ErrMsg)
    End Sub

    ''' <summary>
    ''' Stores the given list reference rather than a copy. The error constructors leave AuthToken
    ''' Nothing.
    ''' </summary>
    Public Sub New(AuthToken As String, pUnitMasterList As List(Of UnitMaster))
        Me.AuthToken = AuthToken
        Me.UnitMasterList = pUnitMasterList
    End Sub

End Class
