' Stand-in for the maker's RenleTro.Windows.Forms.BigMessageBox: a modal message box with large
' text and large buttons for a touch screen.
Namespace RenleTro.Windows.Forms
    Public Class BigMessageBox
        Inherits Form

        Public ReadOnly Message As String

        Private Sub New(text As String, caption As String, buttons As MessageBoxButtons, defaultButton As MessageBoxDefaultButton)
            Message = text
            Me.Text = caption
            FormBorderStyle = FormBorderStyle.FixedDialog
            StartPosition = FormStartPosition.CenterScreen
            ClientSize = New Size(720, 360)
            Dim bar As New FlowLayoutPanel With {.Dock = DockStyle.Bottom, .Height = 90, .FlowDirection = FlowDirection.RightToLeft}
            Controls.Add(New Label With {.Text = text, .Dock = DockStyle.Fill, .Font = New Font(FontFamily.GenericSansSerif, 18), .TextAlign = ContentAlignment.MiddleCenter})
            Controls.Add(bar)
            Dim results = ButtonResults(buttons)
            For i = results.Length - 1 To 0 Step -1
                Dim button As New Button With {.Text = results(i).ToString(), .DialogResult = results(i), .Size = New Size(160, 70), .Font = New Font(FontFamily.GenericSansSerif, 16)}
                bar.Controls.Add(button)
                If i = defaultButton \ 256 Then AcceptButton = button
            Next
        End Sub

        Private Shared Function ButtonResults(buttons As MessageBoxButtons) As DialogResult()
            Select Case buttons
                Case MessageBoxButtons.OKCancel : Return {DialogResult.OK, DialogResult.Cancel}
                Case MessageBoxButtons.AbortRetryIgnore : Return {DialogResult.Abort, DialogResult.Retry, DialogResult.Ignore}
                Case MessageBoxButtons.YesNoCancel : Return {DialogResult.Yes, DialogResult.No, DialogResult.Cancel}
                Case MessageBoxButtons.YesNo : Return {DialogResult.Yes, DialogResult.No}
                Case MessageBoxButtons.RetryCancel : Return {DialogResult.Retry, DialogResult.Cancel}
                Case Else : Return {DialogResult.OK}
            End Select
        End Function

        Public Overloads Shared Function Show(text As String, caption As String, buttons As MessageBoxButtons, icon As MessageBoxIcon,
                                              Optional defaultButton As MessageBoxDefaultButton = MessageBoxDefaultButton.Button1,
                                              Optional options As MessageBoxOptions = 0) As DialogResult
            Using box As New BigMessageBox(text, caption, buttons, defaultButton)
                Return box.ShowDialog()
            End Using
        End Function

        ''' <summary>
        ''' The short form: the second argument is not used; style holds the buttons and the icon as
        ''' MsgBoxStyle does (48 is the exclamation icon).
        ''' </summary>
        Public Overloads Shared Function Show(text As String, unused As Integer, Optional style As MsgBoxStyle = MsgBoxStyle.OkOnly) As DialogResult
            Return Show(text, "", CType(style And 7, MessageBoxButtons), CType(style And &H70, MessageBoxIcon))
        End Function
    End Class
End Namespace
