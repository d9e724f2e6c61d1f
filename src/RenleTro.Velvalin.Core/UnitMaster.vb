''' <summary>
''' Data-contract record for one unit. CoreClient sends it through UnitMaster_Insert and
''' UnitMaster_Update. It can be looked up by inbound and outbound unit numbers or by a date range.
''' The full constructor sets every field except RecId and stamps TimeStamp itself with the local
''' clock. The record key is named RecId here but RecordId in ProductionRunMaster, so code handling
''' both must not assume one name. Seven properties are IsRequired, including TimeStamp and UMCost,
''' so a message missing any of them fails to deserialize.
''' </summary>
<Serializable>
<Global.System.Runtime.Serialization.DataContractAttribute()> Public Class UnitMaster
    ''' <summary>
    ''' Unlike the full constructor, this leaves TimeStamp at DateTime.MinValue and RecId,
    ''' InboundUnit, OutboundUnit and UMCost at zero.
    ''' </summary>
    Public Sub New()
        MyBase.New()
    End Sub


    ''' <summary>
    ''' InboundUnit and OutboundUnit are adjacent Long parameters, so swapped arguments compile
    ''' without warning.
    ''' </summary>
    Public Sub New(
                    ProdRun As String,
                    InboundUnit As Long,
                    OutboundUnit As Long,
                    UMCost As Decimal,
                    CountedBy As String,
                    UnusedMaterialAmt As Integer,
                    MaterialUM As String,
                    ItemCode As String,
                    Lengths As Integer,
                    OutputProcess As String,
                    Vendor As String,
                    PO_Nbr As String
                )
        Me.ProdRun = ProdRun
        Me.InboundUnit = InboundUnit
        Me.OutboundUnit = OutboundUnit
        Me.UMCost = UMCost
        Me.CountedBy = CountedBy
        Me.UnusedMaterialAmt = UnusedMaterialAmt
        Me.MaterialUM = MaterialUM
        Me.ItemCode = ItemCode
        Me.Lengths = Lengths
        Me.OutputProcess = OutputProcess
        Me.Vendor = Vendor
        Me.PO_Nbr = PO_Nbr
        ' Uses local time at construction, not time of insert; an object built and sent later
        ' carries the earlier stamp.
        Me.TimeStamp = Now
    End Sub

#Region "Properties"

    <Global.System.Runtime.Serialization.DataMemberAttribute(IsRequired:=True, Order:=0)> Public Property RecId() As Long
    <Global.System.Runtime.Serialization.DataMemberAttribute(IsRequired:=True, Order:=1)> Public Property ProdRun() As String
    <Global.System.Runtime.Serialization.DataMemberAttribute(IsRequired:=True, Order:=2)> Public Property InboundUnit() As Long
    <Global.System.Runtime.Serialization.DataMemberAttribute(IsRequired:=True, Order:=3)> Public Property OutboundUnit() As Long
    ''' <summary>
    ''' Decimal avoids binary rounding of cost values, for example 0.10 stays exact.
    ''' </summary>
    <Global.System.Runtime.Serialization.DataMemberAttribute(IsRequired:=True, Order:=4)> Public Property UMCost() As Decimal
    <Global.System.Runtime.Serialization.DataMemberAttribute(IsRequired:=False, Order:=5)> Public Property CountedBy() As String
    ''' <summary>
    ''' Optional: an absent element deserializes as 0.
    ''' </summary>
    <Global.System.Runtime.Serialization.DataMemberAttribute(IsRequired:=False, Order:=6)> Public Property UnusedMaterialAmt() As Integer
    <Global.System.Runtime.Serialization.DataMemberAttribute(IsRequired:=False, Order:=7)> Public Property MaterialUM() As String
    <Global.System.Runtime.Serialization.DataMemberAttribute(IsRequired:=False, Order:=8)> Public Property ItemCode() As String
    <Global.System.Runtime.Serialization.DataMemberAttribute(IsRequired:=False, Order:=9)> Public Property Lengths() As Integer
    <Global.System.Runtime.Serialization.DataMemberAttribute(IsRequired:=False, Order:=10)> Public Property OutputProcess() As String
    <Global.System.Runtime.Serialization.DataMemberAttribute(IsRequired:=False, Order:=11)> Public Property Vendor() As String
    <Global.System.Runtime.Serialization.DataMemberAttribute(IsRequired:=False, Order:=12)> Public Property PO_Nbr() As String
    ''' <summary>
    ''' Required on the wire even though callers of the full constructor never supply it.
    ''' </summary>
    <Global.System.Runtime.Serialization.DataMemberAttribute(IsRequired:=True, Order:=13)> Public Property TimeStamp() As Date
#End Region

End Class
