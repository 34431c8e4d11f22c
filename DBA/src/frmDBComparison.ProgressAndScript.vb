Partial Public Class frmDBComparison
    Inherits System.Windows.Forms.Form


#Region "Windows Form Designer generated code "

#End Region

    Private Enum enuObjectsFilter
        All
        FullMatched
        NotMatched
        MissingTables
        MissingTablesSource
        MissingTablesTarget
        MismatchRecordCount
        MismatchActualText
        MismatchActualTextLength
        MismatchDescription
        MismatchDataType
        MismatchLength
        MismatchIsNullable
        MismatchIsIdentity
    End Enum

    Private Sub DisplayProgressPercentage(ByVal intCurrentTask As Integer, ByVal intTotalTasks As Integer)
        Try
            ' The / operator always divides as Double, so 3 of 8 tasks shows "37.50%". A zero
            ' total gives NaN or infinity rather than an exception.
            Me.tsslblPercentage.Text = String.Format("{0:0.00}%", (intCurrentTask / intTotalTasks) * 100)
        Catch ex As Exception
            MessageBox.Show(ex.Message)
        End Try
    End Sub


    Private Sub objDBComparison_ProgressChanged(ByVal intCurrentTask As Integer, ByVal intTotalTasks As Integer) Handles objDBComparison.ProgressChanged

        DisplayProgressPercentage(intCurrentTask, intTotalTasks)

    End Sub

    Private Sub btnGenerateScript_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnGenerateScript.Click
        Try
            Dim objScripts As New Library.Scripts()
            ' The cursor is set before any work so that the Finally block restores it even when
            ' script generation fails.
            Me.Cursor = Cursors.WaitCursor
            objScripts.DBObjects = Me.dsDBObjects.Tables(Me.strComparisonTableName)
            objScripts.EmbedLineBetweenScripts = Me.txtEmbedLine.Text
            objScripts.ScriptPrefix = Me.txtScriptPrefix.Text
            objScripts.ScriptPostfix = Me.txtScriptPostfix.Text
            ' Procedure texts are read from the source database, as the source boxes name it now.
            Me.txtScript.Text = objScripts.GenerateScript(Me.chkVerifyBeforeCreatingObject.Checked, GetConnectionString(DB.Source))
            ' This is reached only when every step above succeeded.
            MessageBox.Show("Script generated successfully", "Operation complete", MessageBoxButtons.OK, MessageBoxIcon.Information)
        Catch ex As Exception
            MessageBox.Show(ex.Message)
        Finally
            Me.Cursor = Cursors.Default
        End Try
    End Sub

End Class
