''' <summary>
''' A dialog that shows one label's fields as a text summary and, when editing is allowed, lets them
''' be changed in a two-column grid on a second tab. The constructor fills both views from the label
''' kept in mVelvalinLabel. The Edit button toggles between the two tabs. On the second click it
''' copies each grid row's value column into the label property matching that row's index, then
''' rebuilds the summary text. Grid handlers strip colons when a cell starts editing and turn blank
''' results into empty strings, so the save loop always reads text.
''' </summary>
Public Class FrmTicket
    ''' <summary>
    ''' Holds the label shown by the dialog; the save loop writes edited values into it and
    ''' SummaryText reads from it.
    ''' </summary>
    Public mVelvalinLabel As RenleTro.Velvalin.Core.VelvalinLabel

    ''' <summary>
    ''' Shows the label; canEdit is True for a ticket fetched from the Core, whose fields the Edit
    ''' button opens in the grid, in the save loop's row order.
    ''' </summary>
    Public Sub New(label As RenleTro.Velvalin.Core.VelvalinLabel, canEdit As Boolean)
        InitializeComponent()
        ' Must be set before SummaryText runs, because that function reads the label through this
        ' field.
        mVelvalinLabel = label
        lblTicketNum.Text = "Ticket Number: " & label.LabelNum
        lblText.Text = SummaryText()
        ' Captions and values are flattened into pairs, giving eleven rows numbered 0 to 10; this
        ' order must match the row indexes tested in btnEdit_Click, so row 5 is Lengths and row 10
        ' is Date.
        Dim fields = {"Item Code", label.ItemCode, "Product Size", label.ProductSize, "LF", label.LF, "BF", label.BF, "PC", label.PC,
            "Lengths", label.Lengths, "Type", label.Type, "Vendor", label.Vendor, "Work Center", label.WorkCenter,
            "Counted By", label.CountedBy, "Date", label.DateField}
        ' Steps by two over the pairs: i = 0 reads "Item Code" with label.ItemCode, and the last
        ' pass, i = 20, reads "Date" with label.DateField.
        For i = 0 To fields.Length - 1 Step 2
            ' Column 0 gets the caption and column 1 the value, with a Nothing value replaced by
            ' an empty string.
            dgvTicketEdit.Rows.Add(fields(i), If(fields(i + 1), ""))
        Next
        ' With canEdit False the tabs can't be switched by this button, so the dialog stays
        ' view-only.
        btnEdit.Visible = canEdit
    End Sub

    Private Sub btnClose_Click(sender As Object, e As EventArgs) Handles btnClose.Click
        ' Setting DialogResult on a form shown modally closes it and returns OK to the caller.
        DialogResult = DialogResult.OK

    End Sub

    Private Sub btnEdit_Click(sender As Object, e As EventArgs) Handles btnEdit.Click
        ' The first click only switches to the edit page, hides Close while editing and relabels
        ' the button Save.
        If tabTicket.SelectedTabPage Is tbpSummary Then
            tabTicket.SelectedTabPage = tbpEdit
            btnClose.Visible = False
            btnEdit.Text = "Save"
            ' Without this exit, the check below would find the edit page already selected and save in
            ' the same click.
            Exit Sub
        End If
        If tabTicket.SelectedTabPage Is tbpEdit Then
            'save all values
            For Each row As DataGridViewRow In dgvTicketEdit.Rows
                ' Row 0 holds the item code; a non-empty cell is copied as text, otherwise the
                ' property becomes an empty string.
                If row.Index = 0 Then
                    If Not String.IsNullOrEmpty(row.Cells(1).Value.ToString) AndAlso row.Cells(1).Value.ToString IsNot "" Then
                        mVelvalinLabel.ItemCode = row.Cells(1).Value.ToString
                    Else
                        mVelvalinLabel.ItemCode = ""
                    End If

                End If
                If row.Index = 1 Then
                    If Not String.IsNullOrEmpty(row.Cells(1).Value.ToString) AndAlso row.Cells(1).Value.ToString IsNot "" Then

                        mVelvalinLabel.ProductSize = row.Cells(1).Value.ToString
                    Else
                        mVelvalinLabel.ProductSize = ""
                    End If
                    End If
                If row.Index = 2 Then
                    If Not String.IsNullOrEmpty(row.Cells(1).Value.ToString) AndAlso row.Cells(1).Value.ToString IsNot "" Then
                        mVelvalinLabel.LF = row.Cells(1).Value.ToString
                    Else
                        mVelvalinLabel.LF = ""
                    End If
                    End If
                If row.Index = 3 Then
                    If Not String.IsNullOrEmpty(row.Cells(1).Value.ToString) AndAlso row.Cells(1).Value.ToString IsNot "" Then
                        mVelvalinLabel.BF = row.Cells(1).Value.ToString
                    Else
                        mVelvalinLabel.BF = ""
                    End If
                    End If
                If row.Index = 4 Then
                    If Not String.IsNullOrEmpty(row.Cells(1).Value.ToString) AndAlso row.Cells(1).Value.ToString IsNot "" Then
                        mVelvalinLabel.PC = row.Cells(1).Value.ToString
                    Else
                        mVelvalinLabel.PC = ""
                    End If
                    End If
                If row.Index = 5 Then
                    If Not String.IsNullOrEmpty(row.Cells(1).Value.ToString) AndAlso row.Cells(1).Value.ToString IsNot "" Then
                        mVelvalinLabel.Lengths = row.Cells(1).Value.ToString
                    Else
                        mVelvalinLabel.Lengths = ""
                    End If
                    End If
                If row.Index = 6 Then
                    If Not String.IsNullOrEmpty(row.Cells(1).Value.ToString) AndAlso row.Cells(1).Value.ToString IsNot "" Then
                        mVelvalinLabel.Type = row.Cells(1).Value.ToString
                    Else
                        mVelvalinLabel.Type = ""
                    End If
                    End If
                If row.Index = 7 Then
                    If Not String.IsNullOrEmpty(row.Cells(1).Value.ToString) AndAlso row.Cells(1).Value.ToString IsNot "" Then
                        mVelvalinLabel.Vendor = row.Cells(1).Value.ToString
                    Else
                        mVelvalinLabel.Vendor = ""
                    End If
                    End If
                If row.Index = 8 Then
                    If Not String.IsNullOrEmpty(row.Cells(1).Value.ToString) AndAlso row.Cells(1).Value.ToString IsNot "" Then
                        mVelvalinLabel.WorkCenter = row.Cells(1).Value.ToString
                    Else
                        mVelvalinLabel.WorkCenter = ""
                    End If
                    End If
                If row.Index = 9 Then
                    If Not String.IsNullOrEmpty(row.Cells(1).Value.ToString) AndAlso row.Cells(1).Value.ToString IsNot "" Then
                        mVelvalinLabel.CountedBy = row.Cells(1).Value.ToString
                    Else
                        mVelvalinLabel.CountedBy = ""
                    End If
                    End If
                ' Row 10 is the last pair built in the constructor and goes to DateField.
                If row.Index = 10 Then
                    If Not String.IsNullOrEmpty(row.Cells(1).Value.ToString) AndAlso row.Cells(1).Value.ToString IsNot "" Then
                        mVelvalinLabel.DateField = row.Cells(1).Value.ToString
                    Else
                        mVelvalinLabel.DateField = ""
                    End If
                    End If
            Next
            ' Returning to the summary page restores Close and the Edit caption, so the next click
            ' starts a new edit.
            tabTicket.SelectedTabPage = tbpSummary
            btnClose.Visible = True
            btnEdit.Text = "Edit"
            ' The summary is rebuilt after a save, as the form first shows it. Its captions differ from the
            ' property names, for example "Length" for Lengths and "CntBy" for CountedBy.
            lblText.Text = SummaryText()
        End If
    End Sub

    ''' <summary>
    ''' Joins eleven "caption: value" lines with vbNewLine in the grid's row order, with no newline
    ''' after the last line.
    ''' </summary>
    Private Function SummaryText() As String
            Return "ItemCode: " + mVelvalinLabel.ItemCode +
                vbNewLine + "ProductSize: " + mVelvalinLabel.ProductSize +
                    vbNewLine + "LF: " + mVelvalinLabel.LF +
                    vbNewLine + "BF: " + mVelvalinLabel.BF +
                    vbNewLine + "PC: " + mVelvalinLabel.PC +
                    vbNewLine + "Length: " + mVelvalinLabel.Lengths +
                    vbNewLine + "Type: " + mVelvalinLabel.Type +
                    vbNewLine + "Vendor: " + mVelvalinLabel.Vendor +
                    vbNewLine + "WorkCntr: " + mVelvalinLabel.WorkCenter +
                    vbNewLine + "CntBy: " + mVelvalinLabel.CountedBy +
                    vbNewLine + "Date: " + mVelvalinLabel.DateField
    End Function

    Private Sub dgvTicketEdit_CellBeginEdit(sender As Object, e As DataGridViewCellCancelEventArgs) Handles dgvTicketEdit.CellBeginEdit
        ' Takes the cell from the event's row and column indexes, i.e. the one about to be edited.
        Dim cell As DataGridViewCell = dgvTicketEdit.Rows(e.RowIndex).Cells(e.ColumnIndex)

        If cell.Value IsNot Nothing Then

            ' Every colon is removed from the current text as editing starts, for example "8:30"
            ' becomes "830".
            cell.Value = cell.Value.ToString().Replace(":", "")
        End If


    End Sub


    Private Sub dgvTicketEdit_CellEndEdit(sender As Object, e As DataGridViewCellEventArgs) Handles dgvTicketEdit.CellEndEdit

        ' Negative indexes would refer to header cells, so only real cells go on to be checked.
        If dgvTicketEdit IsNot Nothing AndAlso e.RowIndex >= 0 AndAlso e.ColumnIndex >= 0 Then
            Dim cell As DataGridViewCell = dgvTicketEdit.Rows(e.RowIndex).Cells(e.ColumnIndex)
            If cell IsNot Nothing Then
                ' A cleared or whitespace-only value, such as "   ", is stored as an empty string,
                ' so the value handed to the save loop is text rather than Nothing.
                If cell.Value Is Nothing OrElse String.IsNullOrWhiteSpace(cell.Value.ToString) Then
                    cell.Value = ""
                End If
            End If
        End If
    End Sub

    Private Sub dgvTicketEdit_CellContentClick(sender As Object, e As DataGridViewCellEventArgs) Handles dgvTicketEdit.CellContentClick

    End Sub

    Private Sub oskbTicketEdit_Load(sender As Object, e As EventArgs) Handles oskbTicketEdit.Load

    End Sub
End Class
