Imports System.Data.SqlClient
Imports Library

Partial Public Class frmDBComparison
    Inherits System.Windows.Forms.Form

    Private Sub frmDBComparison_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            ' set column captions.
            FirstDBColumnHidden.Add("1" & COLUMN_NAME_OBJECTID & "1")
            FirstDBColumnHidden.Add("1" & COLUMN_NAME_OBJECTTYPE & "1")

            SecondDBcolumnHidden.Add("2" & COLUMN_NAME_OBJECTID & "2")
            SecondDBcolumnHidden.Add("2" & COLUMN_NAME_OBJECTTYPE & "2")


            ColumnCaptions.Add(COLUMN_NAME_OBJECTID)
            ColumnCaptions.Add(COLUMN_NAME_TABLENAME)
            ColumnCaptions.Add(COLUMN_NAME_OBJECTTYPE)
            ColumnCaptions.Add(COLUMN_NAME_TEXT)
            ColumnCaptions.Add(COLUMN_NAME_TEXTLENGTH)
            ColumnCaptions.Add(COLUMN_NAME_RECORDCOUNT)
            ColumnCaptions.Add(COLUMN_NAME_COLUMN_NAME)
            ColumnCaptions.Add(COLUMN_NAME_TYPE)
            ColumnCaptions.Add(COLUMN_NAME_LENGTH)
            ColumnCaptions.Add(COLUMN_NAME_PRECISION)
            ColumnCaptions.Add(COLUMN_NAME_SCALE)
            ColumnCaptions.Add(COLUMN_NAME_ISNULLABLE)
            ColumnCaptions.Add(COLUMN_NAME_ISIDENTITY)
            ColumnCaptions.Add(COLUMN_NAME_DESCRIPTION)

#If BETA Then
            Me.Text = "DBA   [" & My.Application.Info.Version.ToString & "] BETA"
#Else
            Me.Text = "DBA   [" & My.Application.Info.Version.ToString & "]"
#End If

            ' fill in server names.
            ' add the data table with SQL Server instances
            If dsDBObjects.Tables.Contains("SQLServerEnumeration") = True Then
                ' A DataSet rejects a second table with the same name, so any earlier copy is
                ' dropped before the new list is added.
                dsDBObjects.Tables.Remove("SQLServerEnumeration")
            End If
            Dim dtSQLServerEnumerations As DataTable
            dtSQLServerEnumerations = GetSQLServerInstancesAvailable()

            dsDBObjects.Tables.Add(dtSQLServerEnumerations)
            ' bind to server names.

            cboSQLServerName1.DropDownWidth = cboSQLServerName1.Width
            cboSQLServerName2.DropDownWidth = cboSQLServerName2.Width
            cboDatabaseName1.DropDownWidth = cboDatabaseName1.Width
            cboDatabaseName2.DropDownWidth = cboDatabaseName2.Width

            cboSQLServerName2.DataSource = dtSQLServerEnumerations

            cboSQLServerName1.DataSource = dtSQLServerEnumerations

            SetSQLServerEnumerationCombo(cboSQLServerName1)
            SetSQLServerEnumerationCombo(cboSQLServerName2)

            ' Runs after binding so the saved server and database names are the text left in the
            ' combos.
            GetSetting()

        Catch ex As Exception

            MessageBox.Show(ex.Message)

        End Try

    End Sub

    Private Sub GetSetting()
        Try

            ' Fills the Source and Target properties read below. Passwords are neither saved nor
            ' restored; they are read from the text boxes each time a connection is built.
            LoadSetting()
            ShowSavedConnections()

            chkTables.Checked = ShowUserTables
            chkSystemTables.Checked = ShowSystemTables
            chkViews.Checked = ShowViews
            chkStoredProcedures.Checked = ShowStoredProcedures
            chkConstraints.Checked = ShowCheckConstraints
            chkFunctions.Checked = ShowScalarFunctions
            chkTriggers.Checked = ShowTriggers


            ' Filter and column options always start from these defaults rather than from saved
            ' settings. Checking chkTableName also runs ColumnFilterOptionChanged, which enables
            ' its dependent boxes.
            optFilterMissingTables.Checked = True
            chkTableName.Checked = True
            chkRecordCount.Checked = False
            chkActualText.Checked = False

            chkFieldName.Checked = True
            chkFieldDescription.Checked = True
            chkFieldType.Checked = True
            chkFieldLength.Checked = True
            chkFieldIsNull.Checked = True
            chkFieldIsIdentity.Checked = True

        Catch ex As Exception
            MessageBox.Show(ex.Message)
        End Try
    End Sub

    Private Sub ShowSavedConnections()
        cboSQLServerName1.Text = SourceSQLServerInstance
        txtUserName1.Text = SourceSQLServerUserName
        cboDatabaseName1.Text = SourceSQLServerDatabase

        cboSQLServerName2.Text = TargetSQLServerInstance
        txtUserName2.Text = TargetSQLServerUserName
        cboDatabaseName2.Text = TargetSQLServerDatabase
    End Sub

    Private Sub SaveSetting()
        Try
            SourceSQLServerInstance = cboSQLServerName1.Text
            SourceSQLServerUserName = txtUserName1.Text
            SourceSQLServerDatabase = cboDatabaseName1.Text

            TargetSQLServerInstance = cboSQLServerName2.Text
            TargetSQLServerUserName = txtUserName2.Text
            TargetSQLServerDatabase = cboDatabaseName2.Text

            ShowUserTables = chkTables.Checked
            ShowSystemTables = chkSystemTables.Checked
            ShowViews = chkViews.Checked
            ShowStoredProcedures = chkStoredProcedures.Checked
            ' Object types with no check box on this form are always saved as shown.
            ShowExtendedStoredProcedures = True
            ShowReplicationFilterStoredProcedures = True
            ShowScalarFunctions = chkFunctions.Checked
            ShowTableFunctions = True
            ShowInlineTableFunctions = True
            ShowCheckConstraints = chkConstraints.Checked
            ShowDefaultConstraints = True
            ShowPrimaryKeysAndUniqueKeys = True
            ShowLogs = True
            ShowRules = True
            ShowTriggers = chkTriggers.Checked
            ' Persists only after every property above is set.
            Setting.SaveSetting()

        Catch ex As Exception
            MessageBox.Show(ex.Message)
        End Try
    End Sub

    Public Enum DB
        Source
        Target
    End Enum

    ''' <summary>
    ''' Builds a new connection object on each call from whatever is in the boxes right now,
    ''' including a password that was typed but never saved.
    ''' </summary>
    Private ReadOnly Property GetConnectionString(ByVal DBValue As DB) As ConnectionString
        Get
            Dim cn As New ConnectionString

            Select Case DBValue

                Case DB.Source
                    cn.SqlServerInstance = cboSQLServerName1.Text
                    cn.DatabaseName = cboDatabaseName1.Text
                    cn.UserName = txtUserName1.Text
                    cn.Password = txtPassword1.Text

                Case DB.Target
                    cn.SqlServerInstance = cboSQLServerName2.Text
                    cn.DatabaseName = cboDatabaseName2.Text
                    cn.UserName = txtUserName2.Text
                    cn.Password = txtPassword2.Text

            End Select
            Return cn
        End Get
    End Property

    Private Sub cboDatabaseName2_BeforeDropDown(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles cboDatabaseName2.BeforeDropDown
        Try
            ' The database list is rebuilt every time the drop-down opens, so it follows the
            ' server and credentials entered at that moment.
            If dsDBObjects.Tables.Contains(strTargetDatabasesTableName) Then
                dsDBObjects.Tables.Remove(strTargetDatabasesTableName)
            End If
            ' fill in database names. for currently selected sql server instance.
            FillDatabasesNames(GetConnectionString(DB.Target), dsDBObjects, strTargetDatabasesTableName)
            ' bind to database names.
            cboDatabaseName2.DataSource = dsDBObjects.Tables(strTargetDatabasesTableName)
        Catch ex As Exception
            MessageBox.Show(ex.Message, "cboDatabaseName2_BeforeDropDown", MessageBoxButtons.OK, MessageBoxIcon.Warning)
        End Try
    End Sub

    Private Sub cboDatabaseName1_BeforeDropDown(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles cboDatabaseName1.BeforeDropDown
        Try
            ' The database list is rebuilt every time the drop-down opens, so it follows the
            ' server and credentials entered at that moment.
            If dsDBObjects.Tables.Contains(strSourceDatabasesTableName) Then
                dsDBObjects.Tables.Remove(strSourceDatabasesTableName)
            End If
            ' fill in database names. for currently selected sql server instance.
            FillDatabasesNames(GetConnectionString(DB.Source), dsDBObjects, strSourceDatabasesTableName)
            ' bind to database names.
            cboDatabaseName1.DataSource = dsDBObjects.Tables(strSourceDatabasesTableName)
        Catch ex As Exception
            MessageBox.Show(ex.Message, "cboDatabaseName1_BeforeDropDown", MessageBoxButtons.OK, MessageBoxIcon.Warning)
        End Try

    End Sub

    Private Sub ObjectType_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkSystemTables.CheckedChanged, chkViews.CheckedChanged, chkTables.CheckedChanged, chkStoredProcedures.CheckedChanged, chkConstraints.CheckedChanged, chkFunctions.CheckedChanged, chkTriggers.CheckedChanged
        Try
            ' disable compare button if no checkboxes are checked.
            If chkTables.Checked Or chkSystemTables.Checked Or chkViews.Checked Or chkConstraints.Checked Or chkFunctions.Checked Or chkStoredProcedures.Checked Or chkTriggers.Checked Then
                btnCompare.Enabled = True
            Else
                btnCompare.Enabled = False
            End If

            ' A fill flag is on only when its box is both enabled and checked. The compare button
            ' above looks at Checked alone.
            With objDBComparison

                .FillUserTables = (chkTables.Enabled AndAlso chkTables.Checked)
                .FillSystemTables = (chkSystemTables.Enabled AndAlso chkSystemTables.Checked)
                .FillViews = (chkViews.Enabled AndAlso chkViews.Checked)
                .FillConstraints = (chkConstraints.Enabled AndAlso chkConstraints.Checked)
                .FillFunctions = (chkFunctions.Enabled AndAlso chkFunctions.Checked)
                .FillStoredProcedures = (chkStoredProcedures.Enabled AndAlso chkStoredProcedures.Checked)
                .FillTriggers = (chkTriggers.Enabled AndAlso chkTriggers.Checked)

            End With

        Catch ex As Exception

            MessageBox.Show(ex.Message, "chkTables_CheckedChanged", MessageBoxButtons.OK, MessageBoxIcon.Warning)

        End Try
    End Sub

    Private Sub btnGetDbObjects_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnGetDbObjects.Click
        Try


            ' The per-database lists are held in tables named after the comparison table with "1"
            ' for source and "2" for target.
            Dim strDBObjectsTableName1 As String = strDBObjectsForComparisonTableName & "1"
            Dim strDBObjectsTableName2 As String = strDBObjectsForComparisonTableName & "2"

            ' set filed names and each db tables.
            ' these variables are used to compare objects.
            ' get tables set for db 1
            ' get tables set for db 2
            ' combine them using a union
            ' place the result in a data table.
            Dim strDBObjectFieldName1 As String = COLUMN_NAME_TABLENAME
            Dim strDBObjectFieldName2 As String = COLUMN_NAME_TABLENAME
            Dim fDBObjectsNotFinished As Boolean = True
            Dim lngIndexDBObject1 As Integer = 0
            Dim lngIndexDBObject2 As Integer = 0
            Dim fFieldIndex1IsSmaller As Boolean
            Dim fFieldIndex2IsSmaller As Boolean
            Dim drDBObject1 As DataRow = Nothing
            Dim drDBObject2 As DataRow = Nothing
            Dim drResult As DataRow
            Dim dtResult As DataTable

            ' get tables not in table 1 not in table 2
            If dsDBObjects.Tables.Contains(strDBObjectsTableName1) Then
                dsDBObjects.Tables.Remove(strDBObjectsTableName1)
            End If
            If dsDBObjects.Tables.Contains(strDBObjectsTableName2) Then
                dsDBObjects.Tables.Remove(strDBObjectsTableName2)
            End If

            If dsDBObjects.Tables.Contains(strDBObjectsForComparisonTableName) Then
                dsDBObjects.Tables.Remove(strDBObjectsForComparisonTableName)
            End If

            ' Only names are needed to pair objects, so the lighter ObjectNames detail is requested.
            objDBComparison.FillDBObjects(GetConnectionString(DB.Source), dsDBObjects, strDBObjectsTableName1, String.Empty, String.Empty, DatabaseComparison.enuObjectsDetail.ObjectNames)

            objDBComparison.FillDBObjects(GetConnectionString(DB.Target), dsDBObjects, strDBObjectsTableName2, String.Empty, String.Empty, DatabaseComparison.enuObjectsDetail.ObjectNames)

#If DEBUG Then
            MessageBox.Show(dsDBObjects.Tables(strDBObjectsTableName1).Rows.Count.ToString)
            MessageBox.Show(dsDBObjects.Tables(strDBObjectsTableName2).Rows.Count.ToString)
#End If

            dsDBObjects.Tables.Add(strDBObjectsForComparisonTableName)

            ' build table
            With dsDBObjects.Tables(strDBObjectsForComparisonTableName)
                ' Selected is a Boolean column, so the 0 written for each new row is stored as
                ' False.
                .Columns.Add(COLUMN_NAME_SELECTED, System.Type.GetType("System.Boolean"))
                .Columns.Add(COLUMN_NAME_SOURCE, System.Type.GetType("System.String"))
                .Columns.Add(COLUMN_NAME_TARGET, System.Type.GetType("System.String"))
            End With

            dtResult = dsDBObjects.Tables(strDBObjectsForComparisonTableName)
            ' Two empty lists give no rows at all.
            fDBObjectsNotFinished = dsDBObjects.Tables(strDBObjectsTableName1).Rows.Count + dsDBObjects.Tables(strDBObjectsTableName2).Rows.Count > 0

            ' Merges the two sorted name lists into one row per name. For example, source [a, c]
            ' and target [b, c] give three rows: (a, empty), (empty, b), (c, c).
            While fDBObjectsNotFinished
                With dsDBObjects

                    ' create a new data row
                    drResult = dtResult.NewRow
                    ' Cleared on each pass so a row only holds the objects consumed in that pass.
                    drDBObject1 = Nothing
                    drDBObject2 = Nothing

                    ' Once the source list is used up, every remaining target name gets a row with
                    ' an empty source cell.
                    If lngIndexDBObject1 > (.Tables(strDBObjectsTableName1).Rows.Count - 1) Then
                        fFieldIndex1IsSmaller = False
                        fFieldIndex2IsSmaller = True
                        drDBObject2 = .Tables(strDBObjectsTableName2).Rows(lngIndexDBObject2)
                    ElseIf lngIndexDBObject2 > (.Tables(strDBObjectsTableName2).Rows.Count - 1) Then
                        fFieldIndex1IsSmaller = True
                        fFieldIndex2IsSmaller = False
                        drDBObject1 = .Tables(strDBObjectsTableName1).Rows(lngIndexDBObject1)
                    Else

                        ' get the db object field from both tables.
                        drDBObject1 = .Tables(strDBObjectsTableName1).Rows(lngIndexDBObject1)
                        drDBObject2 = .Tables(strDBObjectsTableName2).Rows(lngIndexDBObject2)


                        ' Both lists must already be sorted by name in the order this comparison
                        ' uses, because the merge only ever steps forward. Names are lowered
                        ' first, so "Orders" and "orders" count as the same object and land on one
                        ' row.
                        If drDBObject1.Item(strDBObjectFieldName1).ToString.ToLower = drDBObject2.Item(strDBObjectFieldName2).ToString.ToLower Then
                            fFieldIndex1IsSmaller = True
                            fFieldIndex2IsSmaller = True
                        ElseIf drDBObject1.Item(strDBObjectFieldName1).ToString.ToLower < drDBObject2.Item(strDBObjectFieldName2).ToString.ToLower Then
                            fFieldIndex1IsSmaller = True
                            fFieldIndex2IsSmaller = False
                        Else
                            fFieldIndex1IsSmaller = False
                            fFieldIndex2IsSmaller = True
                        End If

                    End If

                    ' On a match both flags are set, so both indexes advance and one row carries
                    ' both names.
                    If fFieldIndex1IsSmaller = True Then
                        ' add table missing in db2
                        drResult(COLUMN_NAME_SELECTED) = 0
                        drResult(COLUMN_NAME_SOURCE) = drDBObject1.Item(strDBObjectFieldName1)
                        lngIndexDBObject1 += 1
                    End If

                    If fFieldIndex2IsSmaller = True Then
                        ' add table missing in db1
                        drResult(COLUMN_NAME_SELECTED) = 0
                        drResult(COLUMN_NAME_TARGET) = drDBObject2.Item(strDBObjectFieldName2)
                        lngIndexDBObject2 += 1
                    End If

                    ' add the data row.
                    dtResult.Rows.Add(drResult)

                    ' The loop ends only when both indexes are past their last row.
                    If lngIndexDBObject1 > (.Tables(strDBObjectsTableName1).Rows.Count - 1) AndAlso _
                        lngIndexDBObject2 > (.Tables(strDBObjectsTableName2).Rows.Count - 1) Then
                        fDBObjectsNotFinished = False
                    End If

                End With
            End While

            grdSelectedObjects.DataSource = dsDBObjects.Tables(strDBObjectsForComparisonTableName)

        Catch ex As Exception
            MessageBox.Show(ex.Message, "Get list of db objects", MessageBoxButtons.OK, MessageBoxIcon.Warning)
        End Try


    End Sub


    Private Sub SelectedObjectsGridSetting()
        Try

        Catch ex As Exception
            Throw ex
        End Try
    End Sub
    ''' <summary>
    ''' EnabledChanged is handled as well as CheckedChanged so that disabling a parent box cascades.
    ''' Disabling chkTableName disables chkFieldName, whose EnabledChanged then disables the field
    ''' detail boxes. chkActualTextLength handles CheckedChanged only.
    ''' </summary>
    Private Sub ColumnFilterOptionChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkTableName.CheckedChanged, chkTableName.EnabledChanged, chkRecordCount.CheckedChanged, chkRecordCount.EnabledChanged, chkActualText.CheckedChanged, chkActualText.EnabledChanged, chkActualTextLength.CheckedChanged, chkFieldName.CheckedChanged, chkFieldName.EnabledChanged, chkFieldDescription.CheckedChanged, chkFieldDescription.EnabledChanged, chkFieldIsIdentity.CheckedChanged, chkFieldIsIdentity.EnabledChanged, chkFieldType.CheckedChanged, chkFieldType.EnabledChanged, chkFieldLength.CheckedChanged, chkFieldLength.EnabledChanged, chkFieldIsNull.CheckedChanged, chkFieldIsNull.EnabledChanged
        Try

            If sender Is chkTableName Then
                chkFieldName.Enabled = (chkTableName.Checked AndAlso chkTableName.Enabled)
                chkFieldDescription.Enabled = (chkTableName.Checked AndAlso chkTableName.Enabled)
                chkFieldIsIdentity.Enabled = (chkTableName.Checked AndAlso chkTableName.Enabled)
                chkActualText.Enabled = (chkTableName.Checked AndAlso chkTableName.Enabled)
                chkActualTextLength.Enabled = (chkTableName.Checked AndAlso chkTableName.Enabled)
                chkFieldType.Enabled = (chkTableName.Checked AndAlso chkTableName.Enabled)
                chkFieldLength.Enabled = (chkTableName.Checked AndAlso chkTableName.Enabled)
                chkFieldIsNull.Enabled = (chkTableName.Checked AndAlso chkTableName.Enabled)
                chkRecordCount.Enabled = (chkTableName.Checked AndAlso chkTableName.Enabled)

            ElseIf sender Is chkRecordCount Then
                optFilterMismatchRecordCount.Enabled = (chkRecordCount.Checked AndAlso chkRecordCount.Enabled)

            ElseIf sender Is chkActualText Then
                optFilterActualText.Enabled = (chkActualText.Checked AndAlso chkActualText.Enabled)

            ElseIf sender Is chkActualTextLength Then
                optFilterActualTextLength.Enabled = (chkActualTextLength.Checked AndAlso chkActualTextLength.Enabled)

            ElseIf sender Is chkFieldName Then
                chkFieldDescription.Enabled = (chkFieldName.Checked AndAlso chkFieldName.Enabled)
                chkFieldIsIdentity.Enabled = (chkFieldName.Checked AndAlso chkFieldName.Enabled)
                chkFieldType.Enabled = (chkFieldName.Checked AndAlso chkFieldName.Enabled)
                chkFieldLength.Enabled = (chkFieldName.Checked AndAlso chkFieldName.Enabled)
                chkFieldIsNull.Enabled = (chkFieldName.Checked AndAlso chkFieldName.Enabled)

            ElseIf sender Is chkFieldDescription Then
                optFilterMismatchFieldDescription.Enabled = (chkFieldDescription.Checked AndAlso chkFieldDescription.Enabled)

            ElseIf sender Is chkFieldType Then
                optFilterMismatchDataType.Enabled = (chkFieldType.Checked AndAlso chkFieldType.Enabled)

            ElseIf sender Is chkFieldLength Then
                optFilterMismatchLength.Enabled = (chkFieldLength.Checked AndAlso chkFieldLength.Enabled)

            ElseIf sender Is chkFieldIsNull Then
                ' The enabled state follows chkFieldIsIdentity.Enabled here, not
                ' chkFieldIsNull.Enabled.
                optFilterMismatchIsNull.Enabled = (chkFieldIsNull.Checked AndAlso chkFieldIsIdentity.Enabled)

            ElseIf sender Is chkFieldIsIdentity Then
                optFilterMismatchIsIdentity.Enabled = (chkFieldIsIdentity.Checked AndAlso chkFieldIsIdentity.Enabled)

            End If

            ' Every option is recomputed from all boxes, whatever the sender. A box that is
            ' checked but disabled counts as off.
            With objDBComparison
                ' set the object options according to the check box.
                .ShowActualText = (chkActualText.Enabled AndAlso chkActualText.Checked)

                .ShowActualTextLength = (chkActualTextLength.Enabled AndAlso chkActualTextLength.Checked)

                ' columns
                .ShowFieldDescription = (chkFieldDescription.Enabled AndAlso chkFieldDescription.Checked)
                .ShowFieldIsIdentity = (chkFieldIsIdentity.Enabled AndAlso chkFieldIsIdentity.Checked)
                .ShowFieldIsNull = (chkFieldIsNull.Enabled AndAlso chkFieldIsNull.Checked)
                .ShowFieldLength = (chkFieldLength.Enabled AndAlso chkFieldLength.Checked)
                .ShowFieldName = (chkFieldName.Enabled AndAlso chkFieldName.Checked)
                .ShowFieldType = (chkFieldType.Enabled AndAlso chkFieldType.Checked)
                .ShowRecordCount = (chkRecordCount.Enabled AndAlso chkRecordCount.Checked)
                .ShowObjectType = (chkTableName.Enabled AndAlso chkTableName.Checked)

            End With
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Column options changed", MessageBoxButtons.OK, MessageBoxIcon.Warning)
        End Try

    End Sub
    ''' <summary>
    ''' Runs after either box validates. An empty start becomes 0 and an empty length becomes 500;
    ''' text that is not empty is left as typed.
    ''' </summary>
    Private Sub txtActualTextComparison_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtActualTextComparisonStart.Validated, txtActualTextComparisonLength.Validated
        If txtActualTextComparisonStart.Text = String.Empty Then
            txtActualTextComparisonStart.Text = "0"
        End If

        If txtActualTextComparisonLength.Text = String.Empty Then
            txtActualTextComparisonLength.Text = "500"
        End If

    End Sub


    Private Sub btnConnectionManager_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnConnectionManager.Click
        ' Modal, so this form waits until the connections manager is closed. The manager opens on
        ' the connections saved from this form and hands back those it saved.
        SaveSetting()
        Connections_Manager_Form.ShowDialog()
        ShowSavedConnections()
    End Sub

    Private Sub btnSaveComparison_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSaveComparison.Click
        Try

            If SaveFileDialog1.ShowDialog(Me) <> Windows.Forms.DialogResult.OK Then
                Exit Sub
            End If

            ' An empty file name means no file was chosen.
            If SaveFileDialog1.FileName <> String.Empty Then
                ' Writes the whole DataSet, every table in it, so a later load can rebuild the
                ' grid from the file alone.
                dsDBObjects.WriteXml(SaveFileDialog1.FileName)
            End If

        Catch ex As Exception
            MessageBox.Show(ex.Message, "Save Results", MessageBoxButtons.OK, MessageBoxIcon.Warning)
        End Try

    End Sub

    Private Sub btnLoadComparison_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnLoadComparison.Click
        Try

            If OpenFileDialog1.ShowDialog(Me) <> Windows.Forms.DialogResult.OK Then
                Exit Sub
            End If

            If OpenFileDialog1.CheckFileExists Then
                ' A new DataSet replaces the old one, so tables from the previous comparison are
                ' not mixed with the loaded file.
                dsDBObjects = New DataSet
                Dim xmlSettings As New System.Xml.XmlReaderSettings()
                ' DTDs are refused and no resolver is set, so reading the file does not fetch
                ' external entities.
                xmlSettings.DtdProcessing = System.Xml.DtdProcessing.Prohibit
                xmlSettings.XmlResolver = Nothing
                Using xmlReader As System.Xml.XmlReader = System.Xml.XmlReader.Create(OpenFileDialog1.FileName, xmlSettings)
                    dsDBObjects.ReadXml(xmlReader)
                End Using
            End If

            ' The first two tables in the file supply the two database names. A file with fewer
            ' tables throws here, and the catch below shows the message.
            strDBName1 = dsDBObjects.Tables(0).TableName
            strDBName2 = dsDBObjects.Tables(1).TableName

            ShowResultsInGrid()
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Save Results", MessageBoxButtons.OK, MessageBoxIcon.Warning)
        End Try
    End Sub

    Private Sub FilterChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles optFilterActualText.CheckedChanged, optFilterActualTextLength.CheckedChanged, optFilterMismatchIsIdentity.CheckedChanged, optFilterMismatchLength.CheckedChanged, optFilterMismatchDataType.CheckedChanged, optFilterMismatchFieldDescription.CheckedChanged, optFilterMismatchIsNull.CheckedChanged, optFilterNotMatched.CheckedChanged, optFilterMissingTables.CheckedChanged, optFilterMismatchRecordCount.CheckedChanged, optNoFilter.CheckedChanged, optFilterFullMatched.CheckedChanged, optFilterMissingTablesSource.CheckedChanged, optFilterMissingTablesTarget.CheckedChanged
        ' A radio button group raises CheckedChanged for the button being cleared and for the one
        ' being set. Ignoring the cleared one means the prompt appears once per choice.
        If TypeOf sender Is RadioButton Then
            If Not CType(sender, RadioButton).Checked Then
                Exit Sub
            End If
        End If
        ' Three or more tables means a comparison is loaded or built. Only then is the user asked
        ' to re-filter it.
        If Not dsDBObjects Is Nothing AndAlso dsDBObjects.Tables.Count >= 3 Then
            If MessageBox.Show("Apply filter to current displayed results", "Apply Filter", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = Windows.Forms.DialogResult.Yes Then
                ShowResultsInGrid()
            End If
        End If

    End Sub

End Class
