''' <summary>
''' Lets the user edit the saved source and target server, user and database names, which live as
''' shared properties in the Setting module. Each time the form is shown, LoadSetting refreshes
''' those properties from stored settings and they are copied into the text boxes. Save copies the
''' boxes back, persists everything through SaveSetting and closes. Errors from either step appear
''' in a warning box instead of propagating.
''' </summary>
Public Class Connections_Manager_Form

    ''' <summary>
    ''' A modal form is hidden, not disposed, when it closes, so the saved connections are shown
    ''' each time the form becomes visible.
    ''' </summary>
    Private Sub Connections_Manager_Form_VisibleChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.VisibleChanged
        Try
            ' VisibleChanged also fires when the form hides, so returning here skips reloading on
            ' close.
            If Not Me.Visible Then
                Exit Sub
            End If
            ' Every Setting property, including the Show flags, is replaced with its stored value,
            ' so any in-memory change not yet saved is lost.
            LoadSetting()

            txtSQLServerName1.Text = SourceSQLServerInstance
            txtUserName1.Text = SourceSQLServerUserName
            txtDatabaseName1.Text = SourceSQLServerDatabase

            txtSQLServerName2.Text = TargetSQLServerInstance
            txtUserName2.Text = TargetSQLServerUserName
            txtDatabaseName2.Text = TargetSQLServerDatabase
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Connection Manager", MessageBoxButtons.OK, MessageBoxIcon.Warning)
        End Try
    End Sub

    Private Sub btnSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSave.Click
        Try
            SourceSQLServerInstance = txtSQLServerName1.Text
            SourceSQLServerUserName = txtUserName1.Text
            SourceSQLServerDatabase = txtDatabaseName1.Text

            TargetSQLServerInstance = txtSQLServerName2.Text
            TargetSQLServerUserName = txtUserName2.Text
            TargetSQLServerDatabase = txtDatabaseName2.Text

            ' SaveSetting writes every Setting property, not just the six assigned above.
            SaveSetting()
            ' Close is reached only when the save succeeds. If SaveSetting throws, the form stays
            ' open with the entered values.
            Me.Close()
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Connection Manager", MessageBoxButtons.OK, MessageBoxIcon.Warning)
        End Try
    End Sub

    Private Sub btnClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClose.Click
        Me.Close()
    End Sub

End Class
