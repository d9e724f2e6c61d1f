<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmOutboundCreate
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
        Me.btnCreate = New System.Windows.Forms.Button()
        Me.dgvInputs = New System.Windows.Forms.DataGridView()
        Me.FieldName = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.FieldValue = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.teSeparation = New DevExpress.XtraEditors.TextEdit()
        Me.oskbSeparation = New RenleTro.OnScreenKeyboardButton()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.lblMachineCenter = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.cbType = New System.Windows.Forms.ComboBox()
        Me.lblType = New System.Windows.Forms.Label()
        CType(Me.dgvInputs, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.teSeparation.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'btnCreate
        '
        Me.btnCreate.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.btnCreate.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!)
        Me.btnCreate.Location = New System.Drawing.Point(277, 730)
        Me.btnCreate.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.btnCreate.Name = "btnCreate"
        Me.btnCreate.Size = New System.Drawing.Size(181, 54)
        Me.btnCreate.TabIndex = 10
        Me.btnCreate.Text = "Confirm"
        Me.btnCreate.UseVisualStyleBackColor = True
        '
        'dgvInputs
        '
        Me.dgvInputs.AllowUserToResizeColumns = False
        Me.dgvInputs.AllowUserToResizeRows = False
        Me.dgvInputs.BackgroundColor = System.Drawing.SystemColors.Control
        Me.dgvInputs.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.dgvInputs.CellBorderStyle = System.Windows.Forms.DataGridViewCellBorderStyle.None
        Me.dgvInputs.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvInputs.ColumnHeadersVisible = False
        Me.dgvInputs.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.FieldName, Me.FieldValue})
        Me.dgvInputs.Location = New System.Drawing.Point(36, 96)
        Me.dgvInputs.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.dgvInputs.MultiSelect = False
        Me.dgvInputs.Name = "dgvInputs"
        Me.dgvInputs.RowHeadersVisible = False
        Me.dgvInputs.RowHeadersWidth = 51
        Me.dgvInputs.RowHeadersWidthSizeMode = System.Windows.Forms.DataGridViewRowHeadersWidthSizeMode.DisableResizing
        Me.dgvInputs.RowTemplate.Height = 40
        Me.dgvInputs.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.CellSelect
        Me.dgvInputs.Size = New System.Drawing.Size(667, 423)
        Me.dgvInputs.TabIndex = 1
        '
        'FieldName
        '
        DataGridViewCellStyle1.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        DataGridViewCellStyle1.Font = New System.Drawing.Font("Microsoft Sans Serif", 15.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle1.Padding = New System.Windows.Forms.Padding(0, 0, 10, 0)
        DataGridViewCellStyle1.SelectionBackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        DataGridViewCellStyle1.SelectionForeColor = System.Drawing.Color.Black
        Me.FieldName.DefaultCellStyle = DataGridViewCellStyle1
        Me.FieldName.FillWeight = 270.0!
        Me.FieldName.HeaderText = ""
        Me.FieldName.MinimumWidth = 270
        Me.FieldName.Name = "FieldName"
        Me.FieldName.ReadOnly = True
        Me.FieldName.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        Me.FieldName.Width = 270
        '
        'FieldValue
        '
        DataGridViewCellStyle2.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        DataGridViewCellStyle2.Font = New System.Drawing.Font("Microsoft Sans Serif", 15.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle2.SelectionBackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        DataGridViewCellStyle2.SelectionForeColor = System.Drawing.Color.Black
        Me.FieldValue.DefaultCellStyle = DataGridViewCellStyle2
        Me.FieldValue.FillWeight = 200.0!
        Me.FieldValue.HeaderText = ""
        Me.FieldValue.MinimumWidth = 200
        Me.FieldValue.Name = "FieldValue"
        Me.FieldValue.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        Me.FieldValue.Width = 200
        '
        'teSeparation
        '
        Me.teSeparation.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.teSeparation.Location = New System.Drawing.Point(191, 628)
        Me.teSeparation.Margin = New System.Windows.Forms.Padding(2)
        Me.teSeparation.Name = "teSeparation"
        Me.teSeparation.Properties.Appearance.Font = New System.Drawing.Font("Microsoft Sans Serif", 15.0!)
        Me.teSeparation.Properties.Appearance.Options.UseFont = True
        Me.teSeparation.Size = New System.Drawing.Size(355, 36)
        Me.teSeparation.TabIndex = 181
        '
        'oskbSeparation
        '
        Me.oskbSeparation.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.oskbSeparation.FocusControl = Me.teSeparation
        Me.oskbSeparation.Location = New System.Drawing.Point(507, 730)
        Me.oskbSeparation.Margin = New System.Windows.Forms.Padding(5)
        Me.oskbSeparation.Name = "oskbSeparation"
        Me.oskbSeparation.Size = New System.Drawing.Size(67, 54)
        Me.oskbSeparation.TabIndex = 185
        Me.oskbSeparation.TabStop = False
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 15.0!)
        Me.Label1.Location = New System.Drawing.Point(128, 9)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(295, 29)
        Me.Label1.TabIndex = 186
        Me.Label1.Text = "Machine Center:"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblMachineCenter
        '
        Me.lblMachineCenter.Font = New System.Drawing.Font("Microsoft Sans Serif", 15.0!)
        Me.lblMachineCenter.Location = New System.Drawing.Point(443, 9)
        Me.lblMachineCenter.Name = "lblMachineCenter"
        Me.lblMachineCenter.Size = New System.Drawing.Size(260, 36)
        Me.lblMachineCenter.TabIndex = 187
        Me.lblMachineCenter.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!)
        Me.Label2.Location = New System.Drawing.Point(237, 57)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(250, 20)
        Me.Label2.TabIndex = 188
        Me.Label2.Text = "Materials with the same thickness."
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label3
        '
        Me.Label3.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Label3.AutoSize = True
        Me.Label3.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!)
        Me.Label3.Location = New System.Drawing.Point(154, 694)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(433, 20)
        Me.Label3.TabIndex = 189
        Me.Label3.Text = "Ex: Enter (7<Separate><7<Separate><7) to add 3 tiles."
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label4
        '
        Me.Label4.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Label4.AutoSize = True
        Me.Label4.Font = New System.Drawing.Font("Microsoft Sans Serif", 15.0!)
        Me.Label4.Location = New System.Drawing.Point(76, 631)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(110, 29)
        Me.Label4.TabIndex = 190
        Me.Label4.Text = "Separate:"
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label5
        '
        Me.Label5.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Label5.AutoSize = True
        Me.Label5.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!)
        Me.Label5.Location = New System.Drawing.Point(310, 666)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(108, 20)
        Me.Label5.TabIndex = 191
        Me.Label5.Text = "< separate >"
        Me.Label5.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'cbType
        '
        Me.cbType.Font = New System.Drawing.Font("Microsoft Sans Serif", 15.0!)
        Me.cbType.FormattingEnabled = True
        Me.cbType.Items.AddRange(New Object() {"Board", "Plank", "Tile", "Rail", "Block", "Panel", "Frame"})
        Me.cbType.Location = New System.Drawing.Point(192, 559)
        Me.cbType.Name = "cbType"
        Me.cbType.Size = New System.Drawing.Size(354, 37)
        Me.cbType.TabIndex = 192
        '
        'lblType
        '
        Me.lblType.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.lblType.AutoSize = True
        Me.lblType.Font = New System.Drawing.Font("Microsoft Sans Serif", 15.0!)
        Me.lblType.Location = New System.Drawing.Point(31, 559)
        Me.lblType.Name = "lblType"
        Me.lblType.Size = New System.Drawing.Size(151, 29)
        Me.lblType.TabIndex = 193
        Me.lblType.Text = "Product Type:"
        Me.lblType.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'FrmOutboundCreate
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(8.0!, 16.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(736, 803)
        Me.Controls.Add(Me.lblType)
        Me.Controls.Add(Me.cbType)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.lblMachineCenter)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.oskbSeparation)
        Me.Controls.Add(Me.teSeparation)
        Me.Controls.Add(Me.dgvInputs)
        Me.Controls.Add(Me.btnCreate)
        Me.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.Name = "FrmOutboundCreate"
        Me.Text = "DP - Create New Outbound Tiles"
        CType(Me.dgvInputs, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.teSeparation.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents btnCreate As Button
    Friend WithEvents dgvInputs As DataGridView
    Friend WithEvents FieldName As DataGridViewTextBoxColumn
    Friend WithEvents FieldValue As DataGridViewTextBoxColumn
    Friend WithEvents teSeparation As DevExpress.XtraEditors.TextEdit
    Friend WithEvents oskbSeparation As RenleTro.OnScreenKeyboardButton
    Friend WithEvents Label1 As Label
    Friend WithEvents lblMachineCenter As Label
    Friend WithEvents Label2 As Label
    Friend WithEvents Label3 As Label
    Friend WithEvents Label4 As Label
    Friend WithEvents Label5 As Label
    Friend WithEvents cbType As ComboBox
    Friend WithEvents lblType As Label
End Class
