''' <summary>
''' Shows error text in txtError; both buttons put that text on the clipboard, Copy confirming with
''' a message box and Close then closing the form.
''' </summary>
Public Class frmSysErr

    Private Sub btnCopy_Click(sender As Object, e As EventArgs) Handles btnCopy.Click
        My.Computer.Clipboard.SetText(txtError.Text)
        MessageBox.Show("The error text has been copied to the clipboard.", "Error Text Copied", MessageBoxButtons.OK, MessageBoxIcon.Information)
    End Sub

    Private Sub btnClose_Click(sender As Object, e As EventArgs) Handles btnClose.Click
        ' Closing copies too, so the error text is on the clipboard even when Copy was never
        ' pressed.
        My.Computer.Clipboard.SetText(txtError.Text)
        Me.Close()
    End Sub

End Class
