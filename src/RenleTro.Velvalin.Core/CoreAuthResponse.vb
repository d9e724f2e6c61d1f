''' <summary>
''' Data-contract message for the result of station authentication. It carries either an auth token,
''' station type and name, or an error code and message kept by the CoreMessage base. The
''' parameterless constructor leaves everything unset. The two-argument constructor builds an error
''' reply and the three-argument one a success reply. ToString, which the debugger display also
''' uses, formats whichever case IsError reports.
''' </summary>
<Serializable>
<Global.System.Diagnostics.DebuggerDisplayAttribute("{ToString(),nq}")>
<System.CLSCompliant(False)>
<System.Runtime.Serialization.DataContractAttribute()> Public Class CoreAuthResponse
Inherits CoreMessage

    <System.Runtime.Serialization.DataMemberAttribute(IsRequired:=True, Order:=0)> Public AuthToken As String
    <System.Runtime.Serialization.DataMemberAttribute(IsRequired:=True, Order:=1)> Public StationType As String
    <System.Runtime.Serialization.DataMemberAttribute(IsRequired:=True, Order:=2)> Public Name As String

    Public Sub New
        MyBase.New()
    End Sub
    Public Sub New(ErrCode As ErrorCode, ErrMsg As String)
        MyBase.New(ErrCode, ErrMsg)
    End Sub
    ''' <summary>
    ''' Only the three data fields are set here; the base is built by its implicit parameterless
    ''' constructor.
    ''' </summary>
    Public Sub New(AuthToken As String, StationType As String, Name As String)
        Me.AuthToken = AuthToken
        Me.StationType = StationType
        Me.Name = Name
    End Sub

    Public Overrides Function ToString() As String
        If IsError Then
            Return $"ERR:{ErrCode}, ERR: {ErrMsg}"
        Else
            Return $"AuthToken: {AuthToken},  StationType: {StationType},  Name: {Name}"
        End If
    End Function

End Class
