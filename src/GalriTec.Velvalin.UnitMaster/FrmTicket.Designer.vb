<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmTicket
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim DataGridViewCellStyle1 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle2 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Me.lblText = New System.Windows.Forms.Label()
        Me.lblTicketNum = New System.Windows.Forms.Label()
        Me.btnClose = New System.Windows.Forms.Button()
        Me.btnEdit = New System.Windows.Forms.Button()
        Me.tabTicket = New DevExpress.XtraTab.XtraTabControl()
        Me.tbpEdit = New DevExpress.XtraTab.XtraTabPage()
        Me.dgvTicketEdit = New System.Windows.Forms.DataGridView()
        Me.tbpSummary = New DevExpress.XtraTab.XtraTabPage()
        Me.oskbTicketEdit = New RenleTro.OnScreenKeyboardButton()
        Me.FieldName = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.FieldValue = New System.Windows.Forms.DataGridViewTextBoxColumn()
        CType(Me.tabTicket, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tabTicket.SuspendLayout()
        Me.tbpEdit.SuspendLayout()
        CType(Me.dgvTicketEdit, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tbpSummary.SuspendLayout()
        Me.SuspendLayout()
        '
        'lblText
        '
        Me.lblText.Font = New System.Drawing.Font("Open Sans", 15.0!)
        Me.lblText.Location = New System.Drawing.Point(25, 23)
        Me.lblText.Name = "lblText"
        Me.lblText.Size = New System.Drawing.Size(553, 513)
        Me.lblText.TabIndex = 2
        Me.lblText.Text = "Label1"
        '
        'lblTicketNum
        '
        Me.lblTicketNum.Font = New System.Drawing.Font("Open Sans", 15.0!)
        Me.lblTicketNum.Location = New System.Drawing.Point(12, 9)
        Me.lblTicketNum.Name = "lblTicketNum"
        Me.lblTicketNum.Size = New System.Drawing.Size(600, 53)
        Me.lblTicketNum.TabIndex = 3
        Me.lblTicketNum.Text = "Ticket Number: T-000001"
        Me.lblTicketNum.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'btnClose
        '
        Me.btnClose.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.btnClose.Font = New System.Drawing.Font("Open Sans", 20.0!)
        Me.btnClose.Location = New System.Drawing.Point(75, 650)
        Me.btnClose.Name = "btnClose"
        Me.btnClose.Size = New System.Drawing.Size(176, 83)
        Me.btnClose.TabIndex = 4
        Me.btnClose.Text = "Close"
        Me.btnClose.UseVisualStyleBackColor = True
        '
        'btnEdit
        '
        Me.btnEdit.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.btnEdit.Font = New System.Drawing.Font("Open Sans", 20.0!)
        Me.btnEdit.Location = New System.Drawing.Point(279, 650)
        Me.btnEdit.Name = "btnEdit"
        Me.btnEdit.Size = New System.Drawing.Size(176, 83)
        Me.btnEdit.TabIndex = 5
        Me.btnEdit.Text = "Edit"
        Me.btnEdit.UseVisualStyleBackColor = True
        '
        'tabTicket
        '
        Me.tabTicket.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        Me.tabTicket.BorderStylePage = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        Me.tabTicket.Location = New System.Drawing.Point(12, 75)
        Me.tabTicket.Name = "tabTicket"
        Me.tabTicket.SelectedTabPage = Me.tbpSummary
        Me.tabTicket.ShowTabHeader = DevExpress.Utils.DefaultBoolean.[False]
        Me.tabTicket.Size = New System.Drawing.Size(600, 554)
        Me.tabTicket.TabIndex = 6
        Me.tabTicket.TabPages.AddRange(New DevExpress.XtraTab.XtraTabPage() {Me.tbpSummary, Me.tbpEdit})
        '
        'tbpEdit
        '
        Me.tbpEdit.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.tbpEdit.Controls.Add(Me.dgvTicketEdit)
        Me.tbpEdit.Name = "tbpEdit"
        Me.tbpEdit.Size = New System.Drawing.Size(598, 552)
        Me.tbpEdit.Text = "XtraTabPage2"
        '
        'dgvTicketEdit
        '
        Me.dgvTicketEdit.AllowUserToResizeColumns = False
        Me.dgvTicketEdit.AllowUserToResizeRows = False
        Me.dgvTicketEdit.BackgroundColor = System.Drawing.SystemColors.Control
        Me.dgvTicketEdit.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.dgvTicketEdit.CellBorderStyle = System.Windows.Forms.DataGridViewCellBorderStyle.None
        Me.dgvTicketEdit.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvTicketEdit.ColumnHeadersVisible = False
        Me.dgvTicketEdit.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.FieldName, Me.FieldValue})
        Me.dgvTicketEdit.Location = New System.Drawing.Point(17, 12)
        Me.dgvTicketEdit.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.dgvTicketEdit.MultiSelect = False
        Me.dgvTicketEdit.Name = "dgvTicketEdit"
        Me.dgvTicketEdit.RowHeadersVisible = False
        Me.dgvTicketEdit.RowHeadersWidth = 51
        Me.dgvTicketEdit.RowHeadersWidthSizeMode = System.Windows.Forms.DataGridViewRowHeadersWidthSizeMode.DisableResizing
        Me.dgvTicketEdit.RowTemplate.Height = 40
        Me.dgvTicketEdit.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.CellSelect
        Me.dgvTicketEdit.Size = New System.Drawing.Size(445, 422)
        Me.dgvTicketEdit.TabIndex = 2
        '
        'tbpSummary
        '
        Me.tbpSummary.Controls.Add(Me.lblText)
        Me.tbpSummary.Name = "tbpSummary"
        Me.tbpSummary.Size = New System.Drawing.Size(598, 552)
        Me.tbpSummary.Text = "XtraTabPage1"
        '
        'oskbTicketEdit
        '
        Me.oskbTicketEdit.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.oskbTicketEdit.FocusControl = Me.dgvTicketEdit
        Me.oskbTicketEdit.Location = New System.Drawing.Point(494, 650)
        Me.oskbTicketEdit.Margin = New System.Windows.Forms.Padding(5)
        Me.oskbTicketEdit.Name = "oskbTicketEdit"
        Me.oskbTicketEdit.Size = New System.Drawing.Size(92, 81)
        Me.oskbTicketEdit.TabIndex = 186
        Me.oskbTicketEdit.TabStop = False
        '
        'FieldName
        '
        DataGridViewCellStyle1.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        DataGridViewCellStyle1.Font = New System.Drawing.Font("Open Sans", 15.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle1.Padding = New System.Windows.Forms.Padding(0, 0, 10, 0)
        DataGridViewCellStyle1.SelectionBackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        DataGridViewCellStyle1.SelectionForeColor = System.Drawing.Color.Black
        Me.FieldName.DefaultCellStyle = DataGridViewCellStyle1
        Me.FieldName.FillWeight = 150.0!
        Me.FieldName.HeaderText = ""
        Me.FieldName.MinimumWidth = 150
        Me.FieldName.Name = "FieldName"
        Me.FieldName.ReadOnly = True
        Me.FieldName.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        Me.FieldName.Width = 150
        '
        'FieldValue
        '
        DataGridViewCellStyle2.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        DataGridViewCellStyle2.Font = New System.Drawing.Font("Open Sans", 15.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle2.SelectionBackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        DataGridViewCellStyle2.SelectionForeColor = System.Drawing.Color.Black
        Me.FieldValue.DefaultCellStyle = DataGridViewCellStyle2
        Me.FieldValue.FillWeight = 265.0!
        Me.FieldValue.HeaderText = ""
        Me.FieldValue.MinimumWidth = 265
        Me.FieldValue.Name = "FieldValue"
        Me.FieldValue.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        Me.FieldValue.Width = 265
        '
        'FrmTicket
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(8.0!, 16.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(624, 745)
        Me.Controls.Add(Me.oskbTicketEdit)
        Me.Controls.Add(Me.tabTicket)
        Me.Controls.Add(Me.btnEdit)
        Me.Controls.Add(Me.btnClose)
        Me.Controls.Add(Me.lblTicketNum)
        Me.Name = "FrmTicket"
        Me.Text = "FrmTicket"
        CType(Me.tabTicket, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tabTicket.ResumeLayout(False)
        Me.tbpEdit.ResumeLayout(False)
        CType(Me.dgvTicketEdit, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tbpSummary.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents lblText As Label
    Friend WithEvents lblTicketNum As Label
    Friend WithEvents btnClose As Button
    Friend WithEvents btnEdit As Button
    Friend WithEvents tabTicket As DevExpress.XtraTab.XtraTabControl
    Friend WithEvents tbpSummary As DevExpress.XtraTab.XtraTabPage
    Friend WithEvents tbpEdit As DevExpress.XtraTab.XtraTabPage
    Friend WithEvents dgvTicketEdit As DataGridView
    Friend WithEvents oskbTicketEdit As RenleTro.OnScreenKeyboardButton
    Friend WithEvents FieldName As DataGridViewTextBoxColumn
    Friend WithEvents FieldValue As DataGridViewTextBoxColumn
End Class
