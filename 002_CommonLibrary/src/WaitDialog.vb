''' <summary>
''' Modal wait dialog whose OK and Cancel handlers set the matching DialogResult and then close the
''' form.
''' </summary>
Public Class WaitDialog

    Private Sub WaitDialog_OK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Me.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    Private Sub WaitDialog_Cancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub
End Class
