''' <summary>
''' Shows the log lines of a run. Close is enabled when the run has ended.
''' </summary>
Public Class frmProgress
    Private Sub btnClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClose.Click
        Me.Close()
    End Sub
End Class
