' Describes one machine center as a data-contract record: its name, which production details must
' be entered for it as Boolean flags, the units used for input and output quantities, and an
' optional comment. Every member except Comment is IsRequired, so a serialized payload missing any
' other element fails to deserialize.
Imports System.Runtime.Serialization

<Serializable()>
<Runtime.Serialization.DataContract()>
Public Class MachineCenter

    ''' <summary>
    ''' Stays 0 unless a caller assigns it, because neither constructor sets it.
    ''' </summary>
    <Runtime.Serialization.DataMember(IsRequired:=True, Order:=0)>
    Public RecordId As Integer

    ''' <summary>
    ''' This field shares the class's name and holds the center's name text.
    ''' </summary>
    <Runtime.Serialization.DataMember(IsRequired:=True, Order:=1)>
    Public MachineCenter As String

    <Runtime.Serialization.DataMember(IsRequired:=True, Order:=2)>
    Public MachineIDRequired As Boolean

    <Runtime.Serialization.DataMember(IsRequired:=True, Order:=3)>
    Public RunNumberRequired As Boolean

    <Runtime.Serialization.DataMember(IsRequired:=True, Order:=4)>
    Public StartTimeRequired As Boolean

    <Runtime.Serialization.DataMember(IsRequired:=True, Order:=5)>
    Public EndTimeRequired As Boolean

    <Runtime.Serialization.DataMember(IsRequired:=True, Order:=6)>
    Public ThicknessRequired As Boolean

    <Runtime.Serialization.DataMember(IsRequired:=True, Order:=7)>
    Public SpeciesRequired As Boolean

    <Runtime.Serialization.DataMember(IsRequired:=True, Order:=8)>
    Public GradeRequired As Boolean

    ''' <summary>
    ''' The unit fields are free text, and nothing here checks them against a list.
    ''' </summary>
    <Runtime.Serialization.DataMember(IsRequired:=True, Order:=9)>
    Public InputQuantityUnit As String

    <Runtime.Serialization.DataMember(IsRequired:=True, Order:=10)>
    Public OutputQuantityUnit As String

    <Runtime.Serialization.DataMember(IsRequired:=True, Order:=11)>
    Public GlueUpRatioRequired As Boolean

    <Runtime.Serialization.DataMember(IsRequired:=True, Order:=12)>
    Public OutputProductRequired As Boolean

    <Runtime.Serialization.DataMember(IsRequired:=True, Order:=13)>
    Public YieldRequired As Boolean

    ''' <summary>
    ''' This is the only optional member, so payloads may leave it out.
    ''' </summary>
    <Runtime.Serialization.DataMember(IsRequired:=False, Order:=14)>
    Public Comment As String

    ''' <summary>
    ''' Leaves every flag False and both unit strings and Comment Nothing.
    ''' </summary>
    Public Sub New()
        'default constructor
    End Sub

    ''' <summary>
    ''' RecordId is not set here, so it stays 0 until assigned. The MachineCenter argument
    ''' becomes the MachineCenter field, the name every caller reads.
    ''' </summary>
    Public Sub New(MachineCenter As String, MachineIDRequired As Boolean, RunNumberRequired As Boolean, StartTimeRequired As Boolean, EndTimeRequired As Boolean, ThicknessRequired As Boolean, SpeciesRequired As Boolean, GradeRequired As Boolean, InputQuantityUnit As String, OutputQuantityUnit As String, GlueUpRatioRequired As Boolean, OutputProductRequired As Boolean, YieldRequired As Boolean, Comment As String)
        ' Each argument is copied into the field of the same name, in declaration order.
        Me.MachineCenter = MachineCenter
        Me.MachineIDRequired = MachineIDRequired
        Me.RunNumberRequired = RunNumberRequired
        Me.StartTimeRequired = StartTimeRequired
        Me.EndTimeRequired = EndTimeRequired
        Me.ThicknessRequired = ThicknessRequired
        Me.SpeciesRequired = SpeciesRequired
        Me.GradeRequired = GradeRequired
        Me.InputQuantityUnit = InputQuantityUnit
        Me.OutputQuantityUnit = OutputQuantityUnit
        Me.GlueUpRatioRequired = GlueUpRatioRequired
        Me.OutputProductRequired = OutputProductRequired
        Me.YieldRequired = YieldRequired
        Me.Comment = Comment
    End Sub
End Class
