Public Class MainForm

    Private ctlManager As New ControlManager

    Private Sub btnSave_Click(sender As Object, e As EventArgs) Handles btnSave.Click
        ' The buttons' panel is left out, so only the controls a user changes are saved.
        ctlManager.SaveProperties(Me, New List(Of Control) From {pnlButtons})
    End Sub

    Private Sub btnRestore_Click(sender As Object, e As EventArgs) Handles btnRestore.Click
        ctlManager.RestoreProperties(Me)
    End Sub

    Private Sub MainForm_FormClosed(sender As Object, e As FormClosedEventArgs) Handles Me.FormClosed
        ctlManager.Dispose()
    End Sub

End Class
