''' <summary>
''' Data-contract reply to production-run queries. On success it carries the auth token and a list
''' of ProductionRunMaster records. On failure it carries the error code and message kept by
''' CoreMessage. ProductionRunList is optional in the contract, so an error reply may arrive with it
''' set to Nothing.
''' </summary>
<Serializable()>
<Global.System.Diagnostics.DebuggerDisplayAttribute("{ToString(),nq}")>
<CLSCompliant(False)>
<Global.System.Runtime.Serialization.DataContractAttribute()> Public Class CoreProductionRunMasterResponse
Inherits CoreMessage

#Region "Properties"
    <Global.System.Runtime.Serialization.DataMemberAttribute(IsRequired:=True, Order:=0)> Public AuthToken As String
    <Global.System.Runtime.Serialization.DataMemberAttribute(IsRequired:=False, Order:=1)> Public ProductionRunList As List(Of ProductionRunMaster)
#End Region

#Region "Methods"
    Public Sub New
        MyBase.New()
    End Sub
    Public Sub New(ErrCode As ErrorCode, ErrMsg As String)
        MyBase.New(ErrCode, ErrMsg)
    End Sub
    ''' <summary>
    ''' The caller's list is stored by reference, so later changes to that list show up in this
    ''' response.
    ''' </summary>
    Public Sub New(AuthToken As String, pProductionRunList As List(Of ProductionRunMaster))
        Me.AuthToken = AuthToken
        Me.ProductionRunList = pProductionRunList
    End Sub
#End Region


End Class
