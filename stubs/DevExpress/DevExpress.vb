' Stand-in for the DevExpress WinForms controls that the UnitMaster designers use (no registry
' serves them): the tab control, the tile control and the text editor, on plain Windows Forms
' controls, with only the members that the program sets, reads or calls.
Imports System.Collections.ObjectModel

Namespace DevExpress.Utils
    Public Enum DefaultBoolean
        [True]
        [False]
        [Default]
    End Enum

    Public Enum HorzAlignment
        [Default]
        Near
        Center
        Far
    End Enum

    Public Enum VertAlignment
        [Default]
        Top
        Center
        Bottom
    End Enum

    Public Class AppearanceOptions
        Public Property UseBackColor As Boolean
        Public Property UseFont As Boolean
    End Class

    ''' <summary>
    ''' Colour and font of a part of a control; Changed fires when either is set.
    ''' </summary>
    Public Class AppearanceObject
        Private _backColor As Color = Color.Empty
        Private _font As Font

        Public Event Changed As EventHandler
        Public ReadOnly Property Options As New AppearanceOptions

        Public Property BackColor As Color
            Get
                Return _backColor
            End Get
            Set(value As Color)
                _backColor = value
                Options.UseBackColor = True
                RaiseEvent Changed(Me, EventArgs.Empty)
            End Set
        End Property

        Public Property Font As Font
            Get
                Return _font
            End Get
            Set(value As Font)
                _font = value
                Options.UseFont = True
                RaiseEvent Changed(Me, EventArgs.Empty)
            End Set
        End Property
    End Class
End Namespace

Namespace DevExpress.XtraEditors.Controls
    Public Enum BorderStyles
        [Default]
        NoBorder
        Simple
    End Enum
End Namespace

Namespace DevExpress.XtraTab
    Public Class PageAppearance
        Public ReadOnly Property PageClient As New Utils.AppearanceObject
    End Class

    Public Class LookAndFeelSettings
        Public Property UseDefaultLookAndFeel As Boolean = True
    End Class

    Public Class XtraTabPage
        Inherits Panel

        Public ReadOnly Property Appearance As New PageAppearance
    End Class

    Public Class XtraTabPageCollection
        Inherits Collection(Of XtraTabPage)

        Private ReadOnly _owner As XtraTabControl

        Public Sub New(owner As XtraTabControl)
            _owner = owner
        End Sub

        Public Sub AddRange(pages As XtraTabPage())
            For Each page In pages
                Add(page)
            Next
        End Sub

        Protected Overrides Sub InsertItem(index As Integer, item As XtraTabPage)
            MyBase.InsertItem(index, item)
            item.Dock = DockStyle.Fill
            ' Until SelectedTabPage is set, every added page stays hidden, whereas a DevExpress
            ' XtraTabControl selects its first page on its own.
            item.Visible = _owner.SelectedTabPage Is item
            _owner.Controls.Add(item)
        End Sub
    End Class

    ''' <summary>
    ''' Shows only its selected page, filling the control. It draws no tab headers, which the
    ''' program always turns off (ShowTabHeader False).
    ''' </summary>
    Public Class XtraTabControl
        Inherits Panel
        Implements ISupportInitialize

        Private _selected As XtraTabPage

        Public Sub New()
            TabPages = New XtraTabPageCollection(Me)
        End Sub

        Public ReadOnly Property TabPages As XtraTabPageCollection
        Public ReadOnly Property Appearance As New Utils.AppearanceObject
        Public ReadOnly Property AppearancePage As New PageAppearance
        Public ReadOnly Property LookAndFeel As New LookAndFeelSettings
        Public Property ShowTabHeader As Utils.DefaultBoolean = Utils.DefaultBoolean.Default
        Public Shadows Property BorderStyle As XtraEditors.Controls.BorderStyles
        Public Property BorderStylePage As XtraEditors.Controls.BorderStyles

        Public Property SelectedTabPage As XtraTabPage
            Get
                Return _selected
            End Get
            Set(value As XtraTabPage)
                _selected = value
                For Each page In TabPages
                    page.Visible = page Is value
                Next
            End Set
        End Property

        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
        End Sub

        ''' <summary>
        ''' Applies the back colours that the appearances switch on.
        ''' </summary>
        Public Sub EndInit() Implements ISupportInitialize.EndInit
            ' Colours are read only here, so appearance changes made after EndInit never reach the
            ' control or its pages, whereas DevExpress repaints on each change.
            If Appearance.Options.UseBackColor Then BackColor = Appearance.BackColor
            For Each page In TabPages
                If page.Appearance.PageClient.Options.UseBackColor Then
                    page.BackColor = page.Appearance.PageClient.BackColor
                ElseIf AppearancePage.PageClient.Options.UseBackColor Then
                    page.BackColor = AppearancePage.PageClient.BackColor
                End If
            Next
        End Sub
    End Class
End Namespace

Namespace DevExpress.XtraEditors.Repository
    Public Class RepositoryItemTextEdit
        Implements ISupportInitialize

        Private ReadOnly _owner As Control

        Public Sub New(owner As Control)
            _owner = owner
        End Sub

        Public ReadOnly Property Appearance As New Utils.AppearanceObject

        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
        End Sub

        Public Sub EndInit() Implements ISupportInitialize.EndInit
            ' The font is applied only at EndInit, unlike DevExpress, where a later change to
            ' Appearance.Font also takes effect.
            If Appearance.Options.UseFont AndAlso Appearance.Font IsNot Nothing Then _owner.Font = Appearance.Font
        End Sub
    End Class
End Namespace

Namespace DevExpress.XtraEditors
    Public Enum TileItemSize
        [Default]
        Small
        Medium
        Wide
        Large
    End Enum

    Public Enum TileItemContentAlignment
        [Default]
        TopLeft
        TopCenter
        TopRight
        MiddleLeft
        MiddleCenter
        MiddleRight
        BottomLeft
        BottomCenter
        BottomRight
    End Enum

    Public Class TextEdit
        Inherits TextBox

        Public Sub New()
            Properties = New Repository.RepositoryItemTextEdit(Me)
        End Sub

        Public ReadOnly Property Properties As Repository.RepositoryItemTextEdit
    End Class

    Public Class TileItemAppearances
        Public ReadOnly Property Normal As New Utils.AppearanceObject
    End Class

    Public Class TileItemElement
        Public Property Text As String
        Public Property TextAlignment As TileItemContentAlignment
    End Class

    Public Class TileItem
        Public Property ItemSize As TileItemSize
        Public ReadOnly Property Elements As New List(Of TileItemElement)
        Public ReadOnly Property AppearanceItem As New TileItemAppearances
    End Class

    Public Class TileItemEventArgs
        Inherits EventArgs

        Public Sub New(item As TileItem)
            Me.Item = item
        End Sub

        Public ReadOnly Property Item As TileItem
    End Class

    Public Delegate Sub TileItemClickEventHandler(sender As Object, e As TileItemEventArgs)

    Public Class TileItemCollection
        Inherits Collection(Of TileItem)

        Friend Owner As TileGroup

        Protected Overrides Sub InsertItem(index As Integer, item As TileItem)
            MyBase.InsertItem(index, item)
            AddHandler item.AppearanceItem.Normal.Changed, AddressOf OnChanged
            OnChanged(Me, EventArgs.Empty)
        End Sub

        Protected Overrides Sub RemoveItem(index As Integer)
            RemoveHandler Me(index).AppearanceItem.Normal.Changed, AddressOf OnChanged
            MyBase.RemoveItem(index)
            OnChanged(Me, EventArgs.Empty)
        End Sub

        Protected Overrides Sub ClearItems()
            For Each tile As TileItem In Me
                RemoveHandler tile.AppearanceItem.Normal.Changed, AddressOf OnChanged
            Next
            MyBase.ClearItems()
            OnChanged(Me, EventArgs.Empty)
        End Sub

        Private Sub OnChanged(sender As Object, e As EventArgs)
            Owner?.Control?.Redraw()
        End Sub
    End Class

    Public Class TileGroup
        Inherits Component

        Public Sub New()
            Items = New TileItemCollection With {.Owner = Me}
        End Sub

        Public Property Name As String
        Public Property Text As String
        Public ReadOnly Property Items As TileItemCollection
        Friend Property Control As TileControl
    End Class

    Public Class TileGroupCollection
        Inherits Collection(Of TileGroup)

        Private ReadOnly _owner As TileControl

        Public Sub New(owner As TileControl)
            _owner = owner
        End Sub

        Protected Overrides Sub InsertItem(index As Integer, item As TileGroup)
            MyBase.InsertItem(index, item)
            item.Control = _owner
            _owner.Redraw()
        End Sub
    End Class

    ''' <summary>
    ''' Lays out the tiles of its groups left to right, each a box with its elements' text, in the
    ''' item's font and back colour (else the control's), redrawn as items come and go. A click on a
    ''' tile raises ItemClick, a double click ItemDoubleClick.
    ''' </summary>
    Public Class TileControl
        Inherits FlowLayoutPanel

        Public Event ItemClick As TileItemClickEventHandler
        Public Event ItemDoubleClick As TileItemClickEventHandler

        Public Sub New()
            Groups = New TileGroupCollection(Me)
            AutoScroll = True
        End Sub

        Public ReadOnly Property Groups As TileGroupCollection
        Public ReadOnly Property AppearanceItem As New TileItemAppearances
        ''' <summary>
        ''' AllowDrag, AllowDragTilesBetweenGroups, AllowSelectedItem, both content alignments,
        ''' MaxId, ColumnCount and RowCount are only stored. No tile here can be dragged or
        ''' selected, unlike in DevExpress.
        ''' </summary>
        Public Property AllowDrag As Boolean
        Public Property AllowDragTilesBetweenGroups As Boolean
        Public Property AllowSelectedItem As Boolean
        Public Property HorizontalContentAlignment As Utils.HorzAlignment
        Public Property VerticalContentAlignment As Utils.VertAlignment
        Public Property ItemPadding As Padding
        Public Property MaxId As Integer
        Public Property ColumnCount As Integer
        Public Property RowCount As Integer

        Friend Sub Redraw()
            SuspendLayout()
            Controls.Clear()
            For Each group In Groups
                For Each item In group.Items
                    Dim normal = item.AppearanceItem.Normal
                    ' Each element's TextAlignment is ignored and its text is centred. Small and
                    ' Medium tiles are both 120 square, and Large is as wide as Wide but no
                    ' taller, whereas DevExpress draws small tiles smaller and large ones twice as
                    ' tall.
                    Dim tile As New Label With {
                        .Text = String.Join(vbNewLine, item.Elements.Select(Function(e) e.Text)),
                        .TextAlign = ContentAlignment.MiddleCenter,
                        .Size = New Size(If(item.ItemSize = TileItemSize.Wide OrElse item.ItemSize = TileItemSize.Large, 240, 120), 120),
                        .Margin = ItemPadding,
                        .ForeColor = Color.White,
                        .BackColor = If(normal.Options.UseBackColor, normal.BackColor, AppearanceItem.Normal.BackColor)}
                    If normal.Font IsNot Nothing Then tile.Font = normal.Font
                    Dim clicked = item
                    AddHandler tile.Click, Sub() RaiseEvent ItemClick(Me, New TileItemEventArgs(clicked))
                    AddHandler tile.DoubleClick, Sub() RaiseEvent ItemDoubleClick(Me, New TileItemEventArgs(clicked))
                    Controls.Add(tile)
                Next
            Next
            ResumeLayout()
        End Sub
    End Class
End Namespace
