''' <summary>
''' Holds one printed ticket's data as a data-contract record: the label number, item and size, the
''' LF, BF and PC values, lengths, type, vendor, work center, counter, date, direction and machine
''' details. Every value is kept as a string, with no parsing or checking. Each public property only
''' reads or writes one private field. The DataMember attributes sit on the properties, so the data
''' contract is defined by the properties, while Serializable covers the private fields for
''' formatters that use it. Only LabelNum and Direction are IsRequired, so a payload missing either
''' one fails to deserialize.
''' </summary>
<Serializable()>
<Runtime.Serialization.DataContract()>
Public Class VelvalinLabel
    ''' <summary>
    ''' This field backs the LabelNum property despite its different name.
    ''' </summary>
    Private _TicketNumber As String
    Private _ItemCode As String
    Private _ProductSize As String
    Private _LF As String
    Private _BF As String
    Private _PC As String
    Private _Lengths As String
    Private _Type As String
    Private _Vendor As String
    Private _WorkCenter As String
    Private _CountedBy As String
    Private _DateField As String
    Private _Direction As String
    Private _MachineCenter As String
    Private _MachineID As String


    Public Sub New()
    End Sub

    ''' <summary>
    ''' Assigns through the properties, so LabelNum lands in _TicketNumber.
    ''' </summary>
    Public Sub New(LabelNum As String, ItemCode As String, ProductSize As String, LF As String, BF As String, PC As String, Lengths As String, Type As String, Vendor As String, WorkCenter As String, CountedBy As String, DateField As String, Direction As String, MachineCenter As String, MachineID As String)
        Me.LabelNum = LabelNum
        Me.ItemCode = ItemCode
        Me.ProductSize = ProductSize
        Me.LF = LF
        Me.BF = BF
        Me.PC = PC
        Me.Lengths = Lengths
        Me.Type = Type
        Me.Vendor = Vendor
        Me.WorkCenter = WorkCenter
        Me.CountedBy = CountedBy
        Me.DateField = DateField
        Me.Direction = Direction
        Me.MachineCenter = MachineCenter
        Me.MachineID = MachineID
    End Sub

    ''' <summary>
    ''' Builds the text in four formatted chunks. A Nothing value shows as empty, and the result
    ''' ends with a trailing ", ". For example, LabelNum "T1" with only ItemCode "A" set starts
    ''' "Ticket #: T1, Item Code: A, Size: , LF: , ".
    ''' </summary>
    Public Overrides Function ToString() As String
        Dim sRtn As String
        sRtn = String.Format("Ticket #: {0}, Item Code: {1}, Size: {2}, LF: {3}, ", LabelNum, ItemCode, ProductSize, LF)
        sRtn = sRtn & String.Format("BF: {0}, PC: {1}, Lengths: {2}, Type: {3}, Vendor: {4}, Work Center: {5}, ", BF, PC, Lengths, Type, Vendor, WorkCenter)
        sRtn = sRtn & String.Format("Counted By: {0}, Date: {1}, Direction: {2}, ", CountedBy, DateField, Direction)
        sRtn = sRtn & String.Format("Machine Center: {0}, Machine ID: {1}, ", MachineCenter, MachineID)
        Return sRtn
    End Function


    ''' <summary>
    ''' Serialized at order 0 and required, because the label number identifies the ticket.
    ''' </summary>
    <Runtime.Serialization.DataMember(IsRequired:=True, Order:=0)>
    Public Property LabelNum() As String
        Get
            Return _TicketNumber
        End Get
        Set(ByVal value As String)
            _TicketNumber = value
        End Set
    End Property

    <Runtime.Serialization.DataMember(IsRequired:=False, Order:=1)>
    Public Property ItemCode() As String
        Get
            Return _ItemCode
        End Get
        Set(ByVal value As String)
            _ItemCode = value
        End Set
    End Property

    <Runtime.Serialization.DataMember(IsRequired:=False, Order:=2)>
    Public Property ProductSize() As String
        Get
            Return _ProductSize
        End Get
        Set(ByVal value As String)
            _ProductSize = value
        End Set
    End Property

    ''' <summary>
    ''' LF, BF and PC are stored as text, so any numeric form is left to the caller.
    ''' </summary>
    <Runtime.Serialization.DataMember(IsRequired:=False, Order:=3)>
    Public Property LF() As String
        Get
            Return _LF
        End Get
        Set(ByVal value As String)
            _LF = value
        End Set
    End Property

    <Runtime.Serialization.DataMember(IsRequired:=False, Order:=4)>
    Public Property BF() As String
        Get
            Return _BF
        End Get
        Set(ByVal value As String)
            _BF = value
        End Set
    End Property

    <Runtime.Serialization.DataMember(IsRequired:=False, Order:=5)>
    Public Property PC() As String
        Get
            Return _PC
        End Get
        Set(ByVal value As String)
            _PC = value
        End Set
    End Property

    <Runtime.Serialization.DataMember(IsRequired:=False, Order:=6)>
    Public Property Lengths() As String
        Get
            Return _Lengths
        End Get
        Set(ByVal value As String)
            _Lengths = value
        End Set
    End Property

    <Runtime.Serialization.DataMember(IsRequired:=False, Order:=7)>
    Public Property Type() As String
        Get
            Return _Type
        End Get
        Set(ByVal value As String)
            _Type = value
        End Set
    End Property

    <Runtime.Serialization.DataMember(IsRequired:=False, Order:=8)>
    Public Property Vendor() As String
        Get
            Return _Vendor
        End Get
        Set(ByVal value As String)
            _Vendor = value
        End Set
    End Property

    <Runtime.Serialization.DataMember(IsRequired:=False, Order:=9)>
    Public Property WorkCenter() As String
        Get
            Return _WorkCenter
        End Get
        Set(ByVal value As String)
            _WorkCenter = value
        End Set
    End Property

    <Runtime.Serialization.DataMember(IsRequired:=False, Order:=10)>
    Public Property CountedBy() As String
        Get
            Return _CountedBy
        End Get
        Set(ByVal value As String)
            _CountedBy = value
        End Set
    End Property

    ''' <summary>
    ''' The date is held as text, so its format depends entirely on whoever sets it.
    ''' </summary>
    <Runtime.Serialization.DataMember(IsRequired:=False, Order:=11)>
    Public Property DateField() As String
        Get
            Return _DateField
        End Get
        Set(ByVal value As String)
            _DateField = value
        End Set
    End Property

    ''' <summary>
    ''' Besides LabelNum, this is the only required member, so it must be present in every payload.
    ''' </summary>
    <Runtime.Serialization.DataMember(IsRequired:=True, Order:=12)>
    Public Property Direction() As String
        Get
            Return _Direction
        End Get
        Set(ByVal value As String)
            _Direction = value
        End Set
    End Property

    <Runtime.Serialization.DataMember(IsRequired:=False, Order:=13)>
    Public Property MachineCenter() As String
        Get
            Return _MachineCenter
        End Get
        Set(ByVal value As String)
            _MachineCenter = value
        End Set
    End Property

    ''' <summary>
    ''' This is the last member in serialization order (14), after MachineCenter at order 13.
    ''' </summary>
    <Runtime.Serialization.DataMember(IsRequired:=False, Order:=14)>
    Public Property MachineID() As String
        Get
            Return _MachineID
        End Get
        Set(ByVal value As String)
            _MachineID = value
        End Set
    End Property
End Class
