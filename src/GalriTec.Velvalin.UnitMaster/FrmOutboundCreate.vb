' Collects the inputs for splitting the current amount into outbound pieces and hands each piece
' to the main form. The constructor fills a two-column grid from the machine center's required
' fields and the parent's saved values. The create handler copies the edited grid values back to
' the parent, checks the separation text against SeparatorPattern and sums its numbers. It then
' compares that sum with the row 0 amount read by GetUMTotal. Only when the sum does not exceed
' that amount does it build one unit record and one label per number, pass each to the parent, add
' to the parent's running totals and close.
Imports System.Text.RegularExpressions
Imports RenleTro
Imports RenleTro.Velvalin.Core
Imports RenleTro.Windows.Forms

Public Class FrmOutboundCreate

    ''' <summary>
    ''' Supplies the output unit and the name used as both the output process and the label's
    ''' machine center.
    ''' </summary>
    Private MachineCenter As MachineCenter
    ''' <summary>
    ''' Owner of the shared m fields, the label number and the running totals that this form reads
    ''' and updates.
    ''' </summary>
    Private ParentForm As FrmMain
    Private ProductionRun As ProductionRunMaster
    Private BoardCount As Integer

    ''' <summary>
    ''' The separator tokens that end each piece of the separation text; validation and splitting
    ''' both use it.
    ''' </summary>
    Private Const SeparatorPattern As String = "<7<[rRnN]?|;|,|<\d+<"

    ''' <summary>
    ''' Row 0 takes the input amount in the machine center's input unit; the rows after it hold the
    ''' parent's current values, which btnCreate_Click copies back.
    ''' </summary>
    Public Sub New(parent As FrmMain, machineCenter As MachineCenter, productionRun As ProductionRunMaster, boardCount As Integer)
        InitializeComponent()
        Me.ParentForm = parent
        Me.MachineCenter = machineCenter
        Me.ProductionRun = productionRun
        Me.BoardCount = boardCount
        lblMachineCenter.Text = machineCenter.MachineCenter
        ' Row 0 must stay first, because GetUMTotal reads the amount only from row 0's second
        ' cell, which starts at "0".
        dgvInputs.Rows.Add(machineCenter.InputQuantityUnit, "0")
        ' Optional rows appear only when the machine center requires them, and a parent value of
        ' Nothing shows as an empty cell.
        If machineCenter.ThicknessRequired Then dgvInputs.Rows.Add("Thickness", If(parent.mThickness, ""))
        If machineCenter.SpeciesRequired Then dgvInputs.Rows.Add("Species", If(parent.mSpecies, ""))
        If machineCenter.GradeRequired Then dgvInputs.Rows.Add("Grade", If(parent.mGrade, ""))
        If machineCenter.GlueUpRatioRequired Then dgvInputs.Rows.Add("Glue-Up Ratio", If(parent.mGlueUpRatio, ""))
        dgvInputs.Rows.Add("Width", If(parent.mWidth, ""))
        dgvInputs.Rows.Add("Vendor", If(parent.mVendor, ""))
        dgvInputs.Rows.Add("Work Center", If(parent.mWorkCenter, ""))
        dgvInputs.Rows.Add("Counted By", If(parent.mCountedBy, ""))
    End Sub

    Private Sub btnCreate_Click(sender As Object, e As EventArgs) Handles btnCreate.Click

        ' Each row is matched by its trimmed name text, and row 0 falls through unless its unit
        ' text equals one of the names. This copy runs before any check, so the parent keeps these
        ' edits even when the separation text or the total is rejected below.
        If dgvInputs.Rows.Count > 0 Then
            For Each row As DataGridViewRow In dgvInputs.Rows
                If row.Cells(0).Value IsNot Nothing AndAlso row.Cells(1).Value IsNot Nothing Then
                    Dim fieldName As String = row.Cells(0).Value.ToString().Trim()
                    Dim fieldValue As String = row.Cells(1).Value.ToString().Trim()

                    Select Case fieldName
                        Case "Thickness"
                            ParentForm.mThickness = fieldValue
                        Case "Species"
                            ParentForm.mSpecies = fieldValue
                        Case "Grade"
                            ParentForm.mGrade = fieldValue
                        Case "Glue-Up Ratio"
                            ParentForm.mGlueUpRatio = fieldValue
                        Case "Width"
                            ParentForm.mWidth = fieldValue
                        Case "Vendor"
                            ParentForm.mVendor = fieldValue
                        Case "Work Center"
                            ParentForm.mWorkCenter = fieldValue
                        Case "Counted By"
                            ParentForm.mCountedBy = fieldValue
                    End Select
                End If
            Next
        End If

        ' The whole trimmed text must be one or more pieces, each a number followed by a separator
        ' token ("<7<" with an optional r/R/n/N, ";", "," or "<digits<"). For example, "12,",
        ' "12<7<" and "7,7;6," pass; anything else stops here with no changes made.
        Dim validationPattern As New Regex("^(\d+\s*(" & SeparatorPattern & ")\s*)+$")

        ' The check uses the trimmed text while the split below uses the untrimmed text; trimming
        ' each part keeps the two in step.
        If Not validationPattern.IsMatch(teSeparation.Text.Trim()) Then

            BigMessageBox.Show("Invalid Separation Format!", "Please enter in a valid format.", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Exit Sub

        End If


        ' Every separator token splits the text, and parts that are not integers are skipped
        ' silently. For example, "12," gives "12" and "", so the sum is 12.
        Dim MeasAry As String() = Regex.Split(teSeparation.Text, SeparatorPattern)

        ' For example, "12,7;" splits into "12", "7" and "", giving 19.
        Dim MeasSum As Integer = 0
        For Each part As String In MeasAry
            Dim siz As Integer

            If Integer.TryParse(part.Trim(), siz) Then
                MeasSum = MeasSum + siz
            End If
        Next

        Dim TotalUM As Integer = GetUMTotal()
        Dim remainder As Integer = TotalUM - MeasSum

        ' A sum equal to the total passes. With a total of 20 and the text "12,7;", two pieces of
        ' 12 and 7 are made.
        If MeasSum <= TotalUM Then

            For Each part As String In MeasAry

                ' Parsing again with the same rule as the sum gives one piece per counted number,
                ' so the pieces add up to MeasSum.
                Dim LengthsInt As Integer
                If Not Integer.TryParse(part.Trim(), LengthsInt) Then
                    Continue For
                End If

                ' The piece size fills both Lengths and UMCost. Vendor, item code and counter stay
                ' empty on the unit record and travel on the label instead.
                Dim outboundUnit As New RenleTro.Velvalin.Core.UnitMaster() With {
                            .ProdRun = ProductionRun.ProdRun,
                            .InboundUnit = 0,
                            .OutboundUnit = 0,
                            .UMCost = LengthsInt,
                            .CountedBy = "",
                            .UnusedMaterialAmt = 0,
                            .MaterialUM = MachineCenter.OutputQuantityUnit,
                            .ItemCode = "",
                            .Lengths = LengthsInt,
                            .OutputProcess = MachineCenter.MachineCenter,
                            .Vendor = "",
                            .PO_Nbr = "",
                            .TimeStamp = Date.Now
                            }

                Dim outboundLabel As New VelvalinLabel

                outboundLabel.Direction = "Outbound"
                outboundLabel.MachineCenter = MachineCenter.MachineCenter
                outboundLabel.MachineID = App.Configuration.MachineID

                outboundLabel.Type = cbType.Text

                ' Scan labels include the width. For example, species S, thickness T, width W and
                ' grade G give "S-T-W-G" and "T-W"; other machine centers give "S-T-G" and "T".
                If (outboundLabel.MachineCenter = "Scan") Then
                    outboundLabel.ItemCode = ParentForm.mSpecies + "-" + ParentForm.mThickness + "-" + ParentForm.mWidth + "-" + ParentForm.mGrade
                    outboundLabel.ProductSize = ParentForm.mThickness + "-" + ParentForm.mWidth
                Else
                    outboundLabel.ItemCode = ParentForm.mSpecies + "-" + ParentForm.mThickness + "-" + ParentForm.mGrade
                    outboundLabel.ProductSize = ParentForm.mThickness
                End If

                outboundLabel.BF = LengthsInt
                outboundLabel.Lengths = LengthsInt
                outboundLabel.Vendor = ParentForm.mVendor
                outboundLabel.WorkCenter = ParentForm.mWorkCenter
                outboundLabel.CountedBy = ParentForm.mCountedBy
                ' The date uses two-digit month and day with a four-digit year, separated by
                ' slashes.
                outboundLabel.DateField = Date.Now.ToString("MM/dd/yyyy")

                ' The label number is padded to three digits, so 7 becomes "007".
                If outboundLabel.Direction = "Inbound" Then
                    outboundLabel.LabelNum = ParentForm.CurrentLabelNum.ToString("000")
                ElseIf outboundLabel.Direction = "Outbound" Then
                    outboundLabel.LabelNum = ParentForm.CurrentLabelNum.ToString("000")
                End If

                ' The tile caption is the piece size joined to the output unit by a hyphen, such
                ' as "12-" followed by the unit name.
                ParentForm.AddOutboundTile((LengthsInt.ToString & "-" & MachineCenter.OutputQuantityUnit), outboundUnit, outboundLabel)
            Next

            ' Totals change only here, after every piece is added. The input total counts the
            ' whole row 0 amount even when the pieces sum to less.
            ParentForm.TotalInput += TotalUM
            ParentForm.TotalOutput += MeasSum

            Me.Close()

        Else
            ' Nothing is added to the parent, and the form stays open so the text can be
            ' corrected.
            BigMessageBox.Show("The amount of separated product can't be greater than current product amount!", "Please enter in a valid format.", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End If


    End Sub

    ''' <summary>
    ''' Runs for any cell in either column, stripping the " inches" suffix before editing starts so
    ''' the user edits the bare value.
    ''' </summary>
    Private Sub dgvInputs_CellBeginEdit(sender As Object, e As DataGridViewCellCancelEventArgs) Handles dgvInputs.CellBeginEdit
        Dim cell As DataGridViewCell = dgvInputs.Rows(e.RowIndex).Cells(e.ColumnIndex)

        If cell.Value IsNot Nothing Then
            Dim oldVal As String = cell.Value.ToString()

            ' Remove the existing unit from the cell value
            oldVal = oldVal.Replace(" inches", "")

            ' Set the modified value back to the cell
            cell.Value = oldVal
        End If
    End Sub

    ''' <summary>
    ''' Applies to every cell, so clearing a value row such as Vendor stores "0", which
    ''' btnCreate_Click then copies to the parent. A blank amount in row 0 also becomes "0", so
    ''' GetUMTotal has a number to parse.
    ''' </summary>
    Private Sub dgvInputs_CellEndEdit(sender As Object, e As DataGridViewCellEventArgs) Handles dgvInputs.CellEndEdit
        If dgvInputs IsNot Nothing AndAlso e.RowIndex >= 0 AndAlso e.ColumnIndex >= 0 Then
            ' Get the edited cell
            Dim cell As DataGridViewCell = dgvInputs.Rows(e.RowIndex).Cells(e.ColumnIndex)

            ' Check if the cell is not null and contains a value
            If cell IsNot Nothing Then

                ' Check if the edited value is empty or null
                If cell.Value Is Nothing OrElse String.IsNullOrWhiteSpace(cell.Value.ToString()) Then
                    ' Set the cell value back to "0"
                    cell.Value = "0"
                End If

            End If

        End If
    End Sub

    ''' <summary>
    ''' Integer.Parse raises an exception for row 0 text that is not a whole number, such as "12.5",
    ''' and btnCreate_Click does not catch it. A missing row or value yields 0, which then accepts
    ''' only separation numbers that sum to 0.
    ''' </summary>
    Function GetUMTotal() As Integer
        Dim UMTotal As Integer

        If dgvInputs.Rows.Count > 0 AndAlso dgvInputs.Rows(0).Cells(1).Value IsNot Nothing Then
            UMTotal = Integer.Parse(dgvInputs.Rows(0).Cells(1).Value.ToString())
        Else
            UMTotal = 0
        End If

        Return UMTotal
    End Function

End Class
