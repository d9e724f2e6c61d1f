''' <summary>
''' Asks about a scanned unit that the Core doesn't know; UserInput holds what was entered when OK
''' closes it.
''' </summary>
Public Class FrmInput
    Inherits Form

    Public ReadOnly txtInput As New TextBox With {.Dock = DockStyle.Top, .Font = New Font(FontFamily.GenericSansSerif, 18)}
    ''' <summary>
    ''' Stays Nothing on Cancel or Escape. Only btnOK's Click sets it, and Enter reaches that Click
    ''' through AcceptButton.
    ''' </summary>
    Public UserInput As String

    Public Sub New(value As String)
        Text = "Unknown unit"
        ClientSize = New Size(480, 190)
        StartPosition = FormStartPosition.CenterParent
        Dim lblValue As New Label With {.Text = "Unit " & value & " is not in the Core. Add it?", .Dock = DockStyle.Top, .Height = 40}
        Dim btnOK As New Button With {.Text = "OK", .DialogResult = DialogResult.OK, .Size = New Size(120, 60), .Location = New Point(80, 110)}
        Dim btnCancel As New Button With {.Text = "Cancel", .DialogResult = DialogResult.Cancel, .Size = New Size(120, 60), .Location = New Point(280, 110)}
        ' Prefilled with the scanned value, so pressing OK without editing returns that value
        ' unchanged.
        txtInput.Text = value
        ' The top-docked controls are laid out from the end of the collection first, which puts
        ' the label above the text box.
        Controls.AddRange({txtInput, lblValue, btnOK, btnCancel})
        AcceptButton = btnOK
        CancelButton = btnCancel
        ' Copies the text when OK is clicked, before the dialog closes.
        AddHandler btnOK.Click, Sub() UserInput = txtInput.Text
    End Sub
End Class
