' STAND-IN for Excel's Application.InputBox dialog: a small modal form with the prompt, a box for a
' typed address and Ok / Cancel. With Type 8 Ok hands back the Range the address names; an address
' Excel would not take is refused with Excel's message and the dialog stays.

Namespace Microsoft.Office.Interop.Excel

    Friend Class InputBoxForm
        Inherits Form

        Private ReadOnly app As Application
        Private ReadOnly wantsRange As Boolean
        Friend ReadOnly Answer As New TextBox()
        Friend Result As Object

        Friend Sub New(app As Application, prompt As String, title As String, text As String, wantsRange As Boolean)
            Me.app = app
            Me.wantsRange = wantsRange
            Me.Text = title
            FormBorderStyle = FormBorderStyle.FixedDialog
            StartPosition = FormStartPosition.CenterScreen
            MinimizeBox = False
            MaximizeBox = False
            ClientSize = New Size(340, 110)
            Dim label As New Label() With {.Text = prompt, .Location = New Point(10, 10), .Size = New Size(320, 20)}
            Answer.Text = text
            Answer.Name = "Answer"
            Answer.Location = New Point(10, 35)
            Answer.Size = New Size(320, 24)
            Dim ok As New Button() With {.Text = "OK", .Name = "OK", .Location = New Point(170, 72), .Size = New Size(75, 28)}
            Dim cancel As New Button() With {.Text = "Cancel", .Name = "Cancel", .Location = New Point(255, 72), .Size = New Size(75, 28), .DialogResult = DialogResult.Cancel}
            AddHandler ok.Click, AddressOf Ok_Click
            Controls.AddRange(New Control() {label, Answer, ok, cancel})
            AcceptButton = ok
            CancelButton = cancel
        End Sub

        Private Sub Ok_Click(sender As Object, e As EventArgs)
            If Not wantsRange Then
                Result = Answer.Text
            Else
                Try
                    Result = app.Range(Answer.Text)
                Catch ex As Exception
                    MessageBox.Show(Me, "The reference that you typed isn't valid.", "Microsoft Excel")
                    Exit Sub
                End Try
            End If
            DialogResult = DialogResult.OK
        End Sub

    End Class

End Namespace
