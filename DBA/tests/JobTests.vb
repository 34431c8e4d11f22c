Imports System.Reflection
Imports System.Xml
Imports Infragistics.Win.UltraWinGrid

' One test a job of DBA, through its own forms. The comparisons read the test databases that
' .ci/test makes from Library/tests/sql, through the SQL Server stand-in.

Public Class LauncherTests

    ''' <summary>
    ''' ProgramStartsOnTheLauncher passes only if the program is still running after five seconds,
    ''' since WaitForExit returns False on a timeout and True once the process has exited; a
    ''' start-up crash or an immediate exit makes it fail.
    ''' </summary>
    <Fact>
    Public Sub ProgramStartsOnTheLauncher()
        Dim strExe As String = IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "DBA.exe")
        ' The path is wrapped in double quotes so that a base directory containing spaces reaches
        ' mono as one argument.
        Using objProgram As Process = Process.Start("mono", """" & strExe & """")
            Assert.False(objProgram.WaitForExit(5000))
            ' Disposing a Process object only releases its handle, so Kill is needed to end the
            ' program before the Using block closes.
            objProgram.Kill()
        End Using
    End Sub

    <Fact>
    Public Sub ButtonsOpenConnectionManagerAndDBComparison()
        Using frmMain As New Main_Form
            ' Button.PerformClick raises Click only when the button can be selected, which needs a
            ' visible form, so Show must come before the clicks.
            frmMain.Show()
            frmMain.btnConnections.PerformClick()
            frmMain.btnDBCompare.PerformClick()

            ' My.MyProject.Forms returns the project's default instance of each form, so these
            ' assertions check that the buttons opened those instances; closing them afterwards
            ' keeps them from staying open into later tests.
            Assert.True(Global.DBA.My.MyProject.Forms.Connections_Manager_Form.Visible)
            Assert.True(Global.DBA.My.MyProject.Forms.frmDBComparison.Visible)
            Global.DBA.My.MyProject.Forms.Connections_Manager_Form.Close()
            Global.DBA.My.MyProject.Forms.frmDBComparison.Close()
        End Using
    End Sub

End Class

Public Class ConnectionManagerTests

    <Fact>
    Public Sub ShowsAndSavesTheSavedConnections()
        ' The setting is saved before the form is constructed, so the value in txtSQLServerName1
        ' can only have come from the saved settings.
        Setting.SourceSQLServerInstance = "saved-source"
        Setting.SaveSetting()
        Using frm As New Connections_Manager_Form
            frm.Show()
            Assert.Equal("saved-source", frm.txtSQLServerName1.Text)

            frm.txtDatabaseName2.Text = "edited-target"
            frm.btnSave.PerformClick()
        End Using
        ' Reload drops the in-memory values and rereads the stored ones, so the assertion sees
        ' only what btnSave actually persisted.
        Global.DBA.My.MySettings.Default.Reload()
        Assert.Equal("edited-target", Global.DBA.My.MySettings.Default.TargetSQLServerDatabase)
    End Sub

    <Fact>
    Public Sub DotsButtonOpensOnTheFormsConnectionsAndHandsBackTheSavedOnes()
        Using frm As frmDBComparison = OpenComparison()
            ' strShown stays Nothing if the handler never runs, so the first assertion also fails
            ' when the click opens no manager form.
            Dim strShown As String = Nothing
            Answering(Sub() frm.btnConnectionManager.PerformClick(),
                      Sub(frmManager)
                          Dim frmConnections As Connections_Manager_Form = CType(frmManager, Connections_Manager_Form)
                          strShown = frmConnections.txtDatabaseName1.Text
                          frmConnections.txtSQLServerName2.Text = "changed-server"
                          frmConnections.btnSave.PerformClick()
                      End Sub)

            Assert.Equal("dba_test_source", strShown)
            Assert.Equal("changed-server", frm.cboSQLServerName2.Text)
        End Using
    End Sub

End Class

Public Class SettingTests

    <Fact>
    Public Sub RestoredWhenDBComparisonOpens()
        Setting.SourceSQLServerUserName = "restored-user"
        Setting.TargetSQLServerDatabase = "restored-db"
        ' Only ShowViews is turned off, and chkTables is asserted checked, so restoring one
        ' object-type option must leave the others alone.
        Setting.ShowViews = False
        Setting.SaveSetting()
        Using frm As New frmDBComparison
            frm.Show()

            Assert.Equal("restored-user", frm.txtUserName1.Text)
            Assert.Equal("restored-db", frm.cboDatabaseName2.Text)
            Assert.False(frm.chkViews.Checked)
            Assert.True(frm.chkTables.Checked)
        End Using
    End Sub

    <Fact>
    Public Sub SavedWhenDBComparisonCloses()
        ' No Using is needed here because Close on a shown modeless form also disposes it, and
        ' closing is what saves the settings.
        Dim frm As frmDBComparison = OpenComparison()
        frm.cboSQLServerName2.Text = "closing-server"
        frm.chkTriggers.Checked = False
        frm.Close()

        Global.DBA.My.MySettings.Default.Reload()
        Assert.Equal("closing-server", Global.DBA.My.MySettings.Default.TargetSQLServerInstance)
        ' The source database is never edited in this test, so this value shows that the form
        ' saves its current fields and not only the edited ones.
        Assert.Equal("dba_test_source", Global.DBA.My.MySettings.Default.SourceSQLServerDatabase)
        Assert.False(Global.DBA.My.MySettings.Default.ShowTriggers)
    End Sub

End Class

Public Class ComparisonTests

    <Fact>
    Public Sub DatabaseListShowsTheDatabasesOfTheTypedServer()
        Using frm As frmDBComparison = OpenComparison()
            ' Opening and closing the drop-down is what fills the list here; the typed database
            ' name must survive the fill, as the last assertion checks.
            frm.cboDatabaseName1.DroppedDown = True
            frm.cboDatabaseName1.DroppedDown = False

            Dim dtDatabases As DataTable = CType(frm.cboDatabaseName1.DataSource, DataTable)
            ' FillDatabasesNames reads sysdatabases with a single Name column, so dr(0) is the
            ' database name.
            Assert.Contains("dba_test_target", dtDatabases.Rows.Cast(Of DataRow)().Select(Function(dr) dr(0).ToString()))
            Assert.Equal("dba_test_source", frm.cboDatabaseName1.Text)
        End Using
    End Sub

    <Fact>
    Public Sub CompareShowsBothDatabasesGroupedWithDifferencesInRed()
        Using frm As frmDBComparison = OpenComparison()
            Assert.Empty(Compare(frm))

            With frm.grdDBObjects.Rows.Band
                ' Each group key is a database name followed by 1 or 2, and each grouped column
                ' key wraps a field name in the same number, for example "2Length2"; ObjectID is
                ' left out of both groups.
                Assert.Equal("dba_test_source On localhost", .Groups("dba_test_source1").Header.Caption)
                Assert.Equal("dba_test_target On localhost", .Groups("dba_test_target2").Header.Caption)
                Assert.Same(.Groups("dba_test_target2"), .Columns("2Length2").Group)
                Assert.Equal("Length", .Columns("2Length2").Header.Caption)
                Assert.Null(.Columns("1ObjectID1").Group)
            End With
            Dim R As UltraGridRow = Row(frm, "customers", "name")
            ' Only the mismatched field turns red in both databases' cells; the Type cells of the
            ' same row keep their colour because the types match.
            Assert.Equal(Color.Red, R.Cells("1Length1").Appearance.ForeColor)
            Assert.Equal(Color.Red, R.Cells("2Length2").Appearance.ForeColor)
            Assert.NotEqual(Color.Red, R.Cells("1Type1").Appearance.ForeColor)
            Assert.Equal("", Row(frm, "only_in_source", "code").Cells("2Table2").Text)
            ' "Products" and "products" are matched as one table despite the case difference, and
            ' the target cell shows the target's own spelling.
            Assert.Equal("products", Row(frm, "Products", "code").Cells("2Table2").Text)
            Assert.Equal("Comparison completed", frm.StatusLabel.Text)
            Assert.Equal(frm.pbrStatus.Maximum, frm.pbrStatus.Value)
            Assert.Contains("Consumed : ", frm.lblLastComparisonTime.Text)
        End Using
    End Sub

    <Fact>
    Public Sub RecordCountsAndScriptsAreComparedWhenChosen()
        Using frm As frmDBComparison = OpenComparison()
            frm.chkRecordCount.Checked = True
            frm.chkActualText.Checked = True
            frm.chkActualTextLength.Checked = True
            Compare(frm)

            Dim R As UltraGridRow = Row(frm, "customers", "city")
            ' Record counts are compared only because chkRecordCount is checked here; with three
            ' rows in the source and one in the target, the source cell is red.
            Assert.Equal({"3", "1"}, {R.Cells("1RecordCount1").Text, R.Cells("2RecordCount2").Text})
            Assert.Equal(Color.Red, R.Cells("1RecordCount1").Appearance.ForeColor)
            R = Row(frm, "rich_customers", "name")
            Assert.Contains("1000", R.Cells("1Text1").Text)
            Assert.Equal(Color.Red, R.Cells("2Text2").Appearance.ForeColor)
            Assert.Equal(R.Cells("1Text1").Text.Length.ToString(), R.Cells("1TextLength1").Text)
        End Using
    End Sub

    <Fact>
    Public Sub SecondClickStopsTheComparisonAndTheNextRunsWhole()
        Using frm As frmDBComparison = OpenComparison()
            ' A WithEvents field is exposed as a property in VB, so reflection looks it up with
            ' GetProperty using the NonPublic and Instance flags; the handler added below runs
            ' alongside the form's own ProgressChanged handler.
            Dim objDBComparison As Library.DatabaseComparison = CType(GetType(frmDBComparison).GetProperty("objDBComparison", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(frm, Nothing), Library.DatabaseComparison)
            Dim blnClicked As Boolean = False
            Dim strAfterStop As String = Nothing
            AddHandler objDBComparison.ProgressChanged,
                Sub(intCurrentTask, intTotalTasks)
                    ' The handler stays attached for the second Compare, so blnClicked keeps that
                    ' run from being stopped at task 2 as well.
                    If intCurrentTask = 2 AndAlso Not blnClicked Then
                        blnClicked = True
                        Assert.Equal("&Stop", frm.btnCompare.Text)
                        frm.btnCompare.PerformClick()
                        strAfterStop = frm.btnCompare.Text
                    End If
                End Sub

            Compare(frm)
            Assert.InRange(frm.grdDBObjects.Rows.Count, 1, 2)
            ' The comparison still runs until the stop is seen, so a further click may not start another
            Assert.Equal("&Stop", strAfterStop)
            Assert.Equal("&Compare", frm.btnCompare.Text)
            Compare(frm)
            ' A full run yields more than ten rows, which shows that the earlier stop did not
            ' carry over into the next comparison.
            Assert.True(frm.grdDBObjects.Rows.Count > 10)
        End Using
    End Sub

    <Fact>
    Public Sub FiltersShowOnlyTheRowsAsked()
        Using frm As frmDBComparison = OpenComparison()
            Compare(frm)
            Dim intAll As Integer = frm.grdDBObjects.Rows.Count

            ' Every row kept by the missing-in-target filter has an empty target table cell.
            Answering(Sub() frm.optFilterMissingTablesTarget.Checked = True, Accept)
            Assert.NotEmpty(frm.grdDBObjects.Rows)
            Assert.All(frm.grdDBObjects.Rows, Sub(R) Assert.Equal("", R.Cells("2Table2").Text))

            Answering(Sub() frm.optFilterMismatchDataType.Checked = True, Accept)
            Assert.Equal({"balance"}, frm.grdDBObjects.Rows.Select(Function(R) R.Cells("1Column1").Text))

            Answering(Sub() frm.optFilterFullMatched.Checked = True, Accept)
            Dim intFullMatched As Integer = frm.grdDBObjects.Rows.Count
            Assert.Contains(frm.grdDBObjects.Rows, Function(R) R.Cells("1Column1").Text = "city")
            Answering(Sub() frm.optFilterNotMatched.Checked = True, Accept)
            ' FullMatched and NotMatched split all rows between them, so their counts must add up
            ' to the unfiltered count; city counts as matched here because record counts are not
            ' compared in this test.
            Assert.Equal(intAll, intFullMatched + frm.grdDBObjects.Rows.Count)
            Assert.DoesNotContain(frm.grdDBObjects.Rows, Function(R) R.Cells("1Column1").Text = "city")
        End Using
    End Sub

    <Fact>
    Public Sub CompareChecksItsOptionsFirst()
        Using frm As frmDBComparison = OpenComparison()
            frm.chkTableName.Checked = False
            ' The option checks run before any comparison starts, which is why the grid still has
            ' no rows after the filter message.
            Assert.Equal({"You can not compare, select appropriate columns"}, Compare(frm))

            frm.chkTableName.Checked = True
            frm.chkFieldType.Checked = False
            frm.optFilterMismatchDataType.Checked = True
            Assert.Equal({"Filter option selected is not available in this context"}, Compare(frm))
            Assert.Equal(0, frm.grdDBObjects.Rows.Count)

            For Each chkObjectType In {frm.chkTables, frm.chkViews, frm.chkStoredProcedures, frm.chkFunctions, frm.chkConstraints, frm.chkTriggers}
                chkObjectType.Checked = False
            Next
            ' With every object type cleared there is nothing to compare, so the button is
            ' disabled; checking any one type enables it again.
            Assert.False(frm.btnCompare.Enabled)
            frm.chkViews.Checked = True
            Assert.True(frm.btnCompare.Enabled)
        End Using
    End Sub

End Class

Public Class ResultTests

    <Fact>
    Public Sub SavedResultsLoadBackIntoTheGrid()
        Dim strFile As String = TempFile(".xml")
        Using frm As frmDBComparison = OpenComparison()
            Compare(frm)
            frm.SaveFileDialog1.FileName = strFile
            Answering(Sub() frm.btnSaveComparison.PerformClick(), Accept)

            Using frmLoaded As frmDBComparison = OpenComparison()
                frmLoaded.OpenFileDialog1.FileName = strFile
                Assert.Equal({"Open"}, Answering(Sub() frmLoaded.btnLoadComparison.PerformClick(), Accept))

                Assert.Equal(frm.grdDBObjects.Rows.Count, frmLoaded.grdDBObjects.Rows.Count)
                ' The loaded form shows the mismatch colour again, so saved results carry enough
                ' data to recolour cells after a load.
                Assert.Equal(Color.Red, Row(frmLoaded, "customers", "name").Cells("2Length2").Appearance.ForeColor)
            End Using

            ' Cancelling the dialog the next time writes nothing, not even to the file chosen before
            IO.File.Delete(strFile)
            ' The file was deleted just before, so Exists can only be True if this cancelled save
            ' wrote it.
            Answering(Sub() frm.btnSaveComparison.PerformClick())
            Assert.False(IO.File.Exists(strFile))
        End Using
    End Sub

    <Fact>
    Public Sub ExportWritesTheRowsTheGridShows()
        Dim strFile As String = TempFile(".xls")
        Using frm As frmDBComparison = OpenComparison()
            Compare(frm)
            frm.SaveFileDialog.FileName = strFile
            Answering(Sub() frm.btnExport.PerformClick(), Accept)

            Dim xmlSheet As New XmlDocument
            xmlSheet.Load(strFile)
            ' The .xls file is SpreadsheetML XML, so XmlDocument can read it; the Row elements are
            ' one header row plus one for each grid row, in grid order.
            Dim xmlRows As XmlNodeList = xmlSheet.GetElementsByTagName("Row", "urn:schemas-microsoft-com:office:spreadsheet")
            Assert.Equal(frm.grdDBObjects.Rows.Count + 1, xmlRows.Count)
            Assert.Equal("Table", xmlRows(0).FirstChild.InnerText)
            Assert.Equal(frm.grdDBObjects.Rows.First().Cells("1Table1").Text, xmlRows(1).FirstChild.InnerText)
        End Using
    End Sub

    <Theory>
    <InlineData(True)>
    <InlineData(False)>
    Public Sub GenerateScriptWritesTheChangesForTheTarget(ByVal blnActualText As Boolean)
        Using frm As frmDBComparison = OpenComparison()
            frm.chkActualText.Checked = blnActualText
            Compare(frm)
            frm.txtScriptPrefix.Text = "-- change" & vbLf
            frm.txtScriptPostfix.Text = "GO"
            frm.chkVerifyBeforeCreatingObject.Checked = True
            ' The script tab is selected first because a button on a hidden tab page cannot be
            ' selected, and PerformClick would do nothing.
            frm.TabControl.SelectedTab = frm.TabPageScript

            Assert.Equal({"Script generated successfully"}, Answering(Sub() frm.btnGenerateScript.PerformClick(), Accept))
            ' The prefix is put before each script, and the postfix follows the script text with
            ' no separator, hence "NULLGO".
            Assert.Contains("-- change" & vbLf & "ALTER TABLE [customers]  ADD [notes] text NULLGO", frm.txtScript.Text)
            Assert.Contains("IF NOT EXISTS (SELECT * FROM dbo.sysobjects WHERE id = OBJECT_ID(N'[only_in_source]')", frm.txtScript.Text)
            ' Procedure scripts appear whether or not chkActualText is set, since
            ' btnGenerateScript_Click reads procedure texts from the source connection.
            Assert.Contains("DROP PROCEDURE clear_ordersGO" & Environment.NewLine & "-- change" & vbLf & "CREATE OR REPLACE PROCEDURE public.clear_orders()", frm.txtScript.Text)
        End Using
    End Sub

End Class
