''' <summary>
''' Asks for the options password; Password holds what was typed.
''' </summary>
Public Class FrmEnterPassword
    Inherits Form

    ''' <summary>
    ''' The system masks the typed characters, and Dock Top stretches the box across the form above
    ''' the buttons.
    ''' </summary>
    Private ReadOnly txtPassword As New TextBox With {.UseSystemPasswordChar = True, .Dock = DockStyle.Top, .Font = New Font(FontFamily.GenericSansSerif, 18)}

    Public Sub New()
        Text = "Enter Password"
        ClientSize = New Size(420, 150)
        StartPosition = FormStartPosition.CenterParent
        ' Each button carries a DialogResult, so clicking it closes a modal dialog with that
        ' result. AcceptButton and CancelButton below also map Enter and Escape to them.
        Dim btnOK As New Button With {.Text = "OK", .DialogResult = DialogResult.OK, .Size = New Size(120, 60), .Location = New Point(60, 70)}
        Dim btnCancel As New Button With {.Text = "Cancel", .DialogResult = DialogResult.Cancel, .Size = New Size(120, 60), .Location = New Point(240, 70)}
        Controls.AddRange({txtPassword, btnOK, btnCancel})
        AcceptButton = btnOK
        CancelButton = btnCancel
    End Sub

    ''' <summary>
    ''' Reads and writes the text box directly, so callers can preset it and read it after
    ''' ShowDialog returns.
    ''' </summary>
    Public Property Password As String
        Get
            Return txtPassword.Text
        End Get
        Set(value As String)
            txtPassword.Text = value
        End Set
    End Property
End Class
