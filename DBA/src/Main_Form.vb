Partial Public Class Main_Form
    Inherits System.Windows.Forms.Form

    Private Sub btnConnections_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnConnections.Click
        ' Show opens the form modelessly, so the launcher stays usable alongside it.
        Connections_Manager_Form.Show()
    End Sub

    Private Sub btnDBCompare_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDBCompare.Click
        frmDBComparison.Show()
    End Sub

End Class
