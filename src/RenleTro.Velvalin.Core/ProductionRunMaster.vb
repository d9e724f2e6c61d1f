''' <summary>
''' Data-contract record for one production run. CoreClient sends it through
''' ProductionRunMaster_Insert and ProductionRunMaster_Update, and it comes back inside
''' CoreProductionRunMasterResponse lists. The Order values fix the serialized element order.
''' RecordId, MachineID and MachineCenter are marked IsRequired, so a message missing any of them
''' fails to deserialize. The full constructor fills every field except RecordId, which stays 0
''' until set separately. OpenDate and CloseDate are nullable. Each other value-type field falls
''' back to its default when absent, for example 0 for MaterialAmtRequired and DateTime.MinValue for
''' TimeStamp.
''' </summary>
<Serializable>
<Global.System.Runtime.Serialization.DataContractAttribute()> Public Class ProductionRunMaster
    ''' <summary>
    ''' Leaves every property at its default: Nothing for strings and nullable dates, 0 for RecordId
    ''' and MaterialAmtRequired.
    ''' </summary>
    Public Sub New()
        MyBase.New()
    End Sub

    ''' <summary>
    ''' RecordId is not a parameter. TimeStamp must be supplied by the caller, unlike UnitMaster,
    ''' which stamps itself with Now.
    ''' </summary>
    Public Sub New(ProdRun As String,
                   MachineID As String,
                   MachineCenter As String,
                   OpenDate As DateTime?,
                   CloseDate As DateTime?,
                   Status As String,
                   InputMaterial As String,
                   ItemCode As String,
                   MaterialAmtRequired As Integer,
                   MaterialUM As String,
                   ProductSize As String,
                   TimeStamp As Date)
        Me.ProdRun = ProdRun
        Me.MachineID = MachineID
        Me.MachineCenter = MachineCenter
        ' Either date may be Nothing because both properties are nullable.
        Me.OpenDate = OpenDate
        Me.CloseDate = CloseDate
        Me.Status = Status
        Me.InputMaterial = InputMaterial
        Me.ItemCode = ItemCode
        Me.MaterialAmtRequired = MaterialAmtRequired
        Me.MaterialUM = MaterialUM
        Me.ProductSize = ProductSize
        Me.TimeStamp = TimeStamp
    End Sub

#Region "Properties"
    ''' <summary>
    ''' Record Identifier
    ''' </summary>
    <Global.System.Runtime.Serialization.DataMemberAttribute(IsRequired:=True, Order:=0)> Public Property RecordId() As Long
    ''' <summary>
    ''' Identifier for the the source of the Velvalin.  (A production run is a container used to identify parts made from raw materials such as wire.)
    ''' </summary>
    <Global.System.Runtime.Serialization.DataMemberAttribute(IsRequired:=False, Order:=1)> Public Property ProdRun() As String

    ''' <summary>
    ''' IsRequired only demands the element on the wire; a Nothing value still serializes, so this
    ''' does not stop empty machine ids.
    ''' </summary>
    <Global.System.Runtime.Serialization.DataMemberAttribute(IsRequired:=True, Order:=2)> Public Property MachineID() As String
    <Global.System.Runtime.Serialization.DataMemberAttribute(IsRequired:=True, Order:=3)> Public Property MachineCenter() As String
    ''' <summary>
    ''' Nullable, so an absent element deserializes as Nothing rather than a default date.
    ''' </summary>
    <Global.System.Runtime.Serialization.DataMemberAttribute(IsRequired:=False, Order:=4)> Public Property OpenDate() As DateTime?
    <Global.System.Runtime.Serialization.DataMemberAttribute(IsRequired:=False, Order:=5)> Public Property CloseDate() As DateTime?
    <Global.System.Runtime.Serialization.DataMemberAttribute(IsRequired:=False, Order:=6)> Public Property Status() As String
    <Global.System.Runtime.Serialization.DataMemberAttribute(IsRequired:=False, Order:=7)> Public Property InputMaterial() As String
    <Global.System.Runtime.Serialization.DataMemberAttribute(IsRequired:=False, Order:=8)> Public Property ItemCode() As String
    ''' <summary>
    ''' An absent element leaves 0, which cannot be told apart from an explicit zero amount.
    ''' </summary>
    <Global.System.Runtime.Serialization.DataMemberAttribute(IsRequired:=False, Order:=9)> Public Property MaterialAmtRequired() As Integer
    <Global.System.Runtime.Serialization.DataMemberAttribute(IsRequired:=False, Order:=10)> Public Property MaterialUM() As String
    <Global.System.Runtime.Serialization.DataMemberAttribute(IsRequired:=False, Order:=11)> Public Property ProductSize() As String
    ''' <summary>
    ''' Optional and not nullable: a message without it yields DateTime.MinValue.
    ''' </summary>
    <Global.System.Runtime.Serialization.DataMemberAttribute(IsRequired:=False, Order:=12)> Public Property TimeStamp() As Date
#End Region

End Class
