Option Explicit On

Imports Infragistics.Win.UltraWinGrid

Partial Public Class frmDBComparison
    Inherits System.Windows.Forms.Form

#Region "Declaration"

#End Region

#Region "Methods..."
    ''' <summary>
    ''' Builds a RowFilter expression by OR-ing the mismatch terms that apply to the chosen filter,
    ''' then applies it to the comparison table's view.
    ''' </summary>
    Private Function GetFilteredView(ByVal enuFilter As enuObjectsFilter) As DataView
        Try
            Dim strRowFilter As String = String.Empty
            Dim strDataTypeMismatchCondition As String
            Dim strLengthMismatchCondition As String
            Dim strIsNullableMismatchCondition As String
            Dim strIsIdentityMismatchCondition As String
            Dim strRecordCountMismatchCon As String
            Dim strDescriptionMismatchCon As String
            Dim strActualTextMismatchCon As String
            Dim strActualTextLengthMismatchCon As String

            ' A table counts as missing on a side when its name column there is null or empty. The
            ' bracketed names carry the side number before and after the field name and must match
            ' the columns of the comparison table.
            Dim strTable1Empty As String = "([1Table1] IS NULL OR [1Table1] = '')"
            Dim strTable2Empty As String = "([2Table2] IS NULL OR [2Table2] = '')"

            strDataTypeMismatchCondition = "([1Type1] <> [2Type2])"
            strLengthMismatchCondition = "([1Length1] <> [2Length2])"
            strIsNullableMismatchCondition = "([1IsNullable1] <> [2IsNullable2])"
            strIsIdentityMismatchCondition = "([1IsIdentity1] <> [2IsIdentity2])"
            strRecordCountMismatchCon = "([1RecordCount1] <> [2RecordCount2])"
            strDescriptionMismatchCon = "([1Description1] <> [2Description2])"
            strActualTextMismatchCon = "([1Text1] <> [2Text2])"
            strActualTextLengthMismatchCon = "([1TextLength1] <> [2TextLength2])"

            Me.Cursor = Cursors.WaitCursor


            ' Every filter value takes this one branch, and the filter tests inside each If decide
            ' which terms apply. The All filter matches none of them, so the expression stays
            ' empty.
            Select Case enuFilter
                Case Else
                    ' A term is added only when its check box is both enabled and checked, and
                    ' only for the filters listed with it. NotMatched collects every applicable
                    ' term, and FullMatched collects them to be negated below.
                    If chkTableName.Enabled AndAlso chkTableName.Checked AndAlso _
                    (enuFilter = enuObjectsFilter.NotMatched OrElse _
                     enuFilter = enuObjectsFilter.MissingTables OrElse _
                     enuFilter = enuObjectsFilter.FullMatched) Then
                        strRowFilter = strRowFilter & " (" & strTable1Empty & " OR " & strTable2Empty & ") OR "
                    End If
                    If chkTableName.Enabled AndAlso chkTableName.Checked AndAlso _
                    (enuFilter = enuObjectsFilter.NotMatched OrElse _
                    enuFilter = enuObjectsFilter.MissingTablesSource) Then
                        strRowFilter = strRowFilter & " (" & strTable1Empty & ") OR "
                    End If
                    If chkTableName.Enabled AndAlso chkTableName.Checked AndAlso _
                    (enuFilter = enuObjectsFilter.NotMatched OrElse _
                    enuFilter = enuObjectsFilter.MissingTablesTarget) Then
                        strRowFilter = strRowFilter & " (" & strTable2Empty & ") OR "
                    End If
                    If chkFieldType.Enabled AndAlso chkFieldType.Checked AndAlso _
                    (enuFilter = enuObjectsFilter.NotMatched OrElse _
                     enuFilter = enuObjectsFilter.MismatchDataType OrElse _
                    enuFilter = enuObjectsFilter.FullMatched) _
                    Then
                        strRowFilter = strRowFilter & " (" & strDataTypeMismatchCondition & ") OR "
                    End If
                    If chkFieldLength.Enabled AndAlso chkFieldLength.Checked AndAlso _
                    (enuFilter = enuObjectsFilter.NotMatched OrElse _
                     enuFilter = enuObjectsFilter.MismatchLength OrElse _
                     enuFilter = enuObjectsFilter.FullMatched) Then
                        strRowFilter = strRowFilter & " (" & strLengthMismatchCondition & ") OR "
                    End If
                    If chkFieldIsNull.Enabled AndAlso chkFieldIsNull.Checked AndAlso _
                    (enuFilter = enuObjectsFilter.NotMatched OrElse _
                     enuFilter = enuObjectsFilter.MismatchIsNullable OrElse _
                     enuFilter = enuObjectsFilter.FullMatched) Then
                        strRowFilter = strRowFilter & " (" & strIsNullableMismatchCondition & ") OR "
                    End If
                    If chkFieldIsIdentity.Enabled AndAlso chkFieldIsIdentity.Checked AndAlso _
                  (enuFilter = enuObjectsFilter.NotMatched OrElse _
                   enuFilter = enuObjectsFilter.MismatchIsIdentity OrElse enuFilter = enuObjectsFilter.FullMatched) Then
                        strRowFilter = strRowFilter & " (" & strIsIdentityMismatchCondition & ") OR "
                    End If
                    If chkFieldIsIdentity.Enabled AndAlso chkFieldIsIdentity.Checked AndAlso _
                  (enuFilter = enuObjectsFilter.NotMatched OrElse _
                   enuFilter = enuObjectsFilter.MismatchIsIdentity OrElse _
                   enuFilter = enuObjectsFilter.FullMatched) Then
                        strRowFilter = strRowFilter & " (" & strIsIdentityMismatchCondition & ") OR "
                    End If

                    If chkFieldDescription.Enabled AndAlso chkFieldDescription.Checked AndAlso _
                    (enuFilter = enuObjectsFilter.NotMatched OrElse _
                     enuFilter = enuObjectsFilter.MismatchDescription OrElse _
                     enuFilter = enuObjectsFilter.FullMatched) Then
                        strRowFilter = strRowFilter & " (" & strDescriptionMismatchCon & ") OR "
                    End If
                    If chkRecordCount.Enabled AndAlso chkRecordCount.Checked AndAlso _
                    (enuFilter = enuObjectsFilter.NotMatched OrElse _
                     enuFilter = enuObjectsFilter.MismatchRecordCount OrElse _
                     enuFilter = enuObjectsFilter.FullMatched) Then
                        strRowFilter = strRowFilter & " (" & strRecordCountMismatchCon & ") OR "
                    End If
                    If chkActualText.Enabled AndAlso chkActualText.Checked AndAlso _
                    (enuFilter = enuObjectsFilter.NotMatched OrElse _
                     enuFilter = enuObjectsFilter.MismatchActualText OrElse _
                     enuFilter = enuObjectsFilter.FullMatched) Then
                        strRowFilter = strRowFilter & " (" & strActualTextMismatchCon & ") OR "
                    End If
                    If chkActualTextLength.Enabled AndAlso chkActualTextLength.Checked AndAlso _
                    (enuFilter = enuObjectsFilter.NotMatched OrElse _
                     enuFilter = enuObjectsFilter.MismatchActualTextLength OrElse _
                     enuFilter = enuObjectsFilter.FullMatched) Then
                        strRowFilter = strRowFilter & " (" & strActualTextLengthMismatchCon & ") OR "
                    End If
                    ' Each appended term ends in ") OR ", so dropping the last three characters
                    ' removes the trailing "OR " and leaves a space. For example, " (A) OR  (B) OR
                    ' " becomes " (A) OR  (B) ". An empty string, meaning no term applied, is left
                    ' as it is, and the view then shows every row.
                    If strRowFilter.Length > 2 Then strRowFilter = strRowFilter.Substring(0, strRowFilter.Length - 3)
                    ' Negating the OR of all terms keeps only rows where none of the checked
                    ' comparisons differs and neither table name is missing.
                    If enuFilter = enuObjectsFilter.FullMatched Then strRowFilter = " NOT (" & strRowFilter & ")"
                    Debug.WriteLine("RowFilterExpression=" & strRowFilter)
            End Select

            ' This is the table's shared DefaultView, the same view a grid bound straight to the
            ' table shows. Setting RowFilter here therefore changes what every binding of that
            ' table displays.
            dvwFiltered = dsDBObjects.Tables(strComparisonTableName).DefaultView

            dvwFiltered.RowFilter = strRowFilter

            Return dvwFiltered

        Catch ex As Exception
            MessageBox.Show(ex.Message, "GetFilteredView - " & ex.GetType.ToString)
            ' On failure the caller assigns Nothing as the grid's data source.
            Return Nothing
        Finally
            Me.Cursor = Cursors.Default
        End Try
    End Function

    ''' <summary>
    ''' Groups and captions the result columns under each database, colours differing cell pairs red
    ''' and their row AliceBlue, and advances the progress bar once per row.
    ''' </summary>
    Private Sub GridSetting()
        Try
            Me.Cursor = Cursors.Default


            With grdDBObjects.Rows.Band
                .Groups.Clear()
                ' The group keys are the database names with "1" or "2" appended. Comparing
                ' "Sales" against "Sales" still gives two distinct groups, "Sales1" and "Sales2".
                .Groups.Add(strDBName1, cboDatabaseName1.Text & " On " & cboSQLServerName1.Text)
                .Groups.Add(strDBName2, cboDatabaseName2.Text & " On " & cboSQLServerName2.Text)
                .Groups.Add("MatchingColumns", "MatchingColumns")
                Dim colEnumerator As ColumnEnumerator = .Columns.GetEnumerator
                While colEnumerator.MoveNext
                    Dim C As UltraGridColumn = colEnumerator.Current
                    ' Result cells can be selected but not edited.
                    C.CellActivation = Activation.ActivateOnly
                    If objDBComparison.FirstDBColumnNames.Contains(C.Key) AndAlso Not FirstDBColumnHidden.Contains(C.Key) = True Then
                        .Columns(C.Key).Group = .Groups.Item(strDBName1)
                        ' The caption is taken at the column's position in FirstDBColumnNames, so
                        ' ColumnCaptions must hold one caption per position, in the same order as
                        ' both name lists.
                        .Columns(C.Key).Header.Caption = ColumnCaptions.Item(objDBComparison.FirstDBColumnNames.IndexOf(C.Key)).ToString
                    End If
                    If objDBComparison.SecondDBColumnNames.Contains(C.Key) AndAlso Not SecondDBcolumnHidden.Contains(C.Key) = True Then
                        .Columns(C.Key).Group = .Groups.Item(strDBName2)
                        .Columns(C.Key).Header.Caption = ColumnCaptions.Item(objDBComparison.SecondDBColumnNames.IndexOf(C.Key)).ToString
                    End If

                End While

                grdDBObjects.Text = grdDBObjects.Rows.Count.ToString & " DB object(s) found"

                .Override.CellAppearance.BorderColor = Color.LightGray
                .Override.RowAppearance.BorderColor = Color.LightGray

            End With

            Dim colEnumeratorSelectObjects As ColumnEnumerator = grdSelectedObjects.Rows.Band.Columns.GetEnumerator
            While colEnumeratorSelectObjects.MoveNext
                Dim C As UltraGridColumn = colEnumeratorSelectObjects.Current
                C.CellActivation = Activation.Disabled
            End While

            grdSelectedObjects.Rows.Band.Override.CellAppearance.BorderColor = Color.LightGray
            grdSelectedObjects.Rows.Band.Override.RowAppearance.BorderColor = Color.LightGray


            Dim intIndex As Integer
            ' The bar counts the rows of the filtered grid and advances one step per row, so it
            ' ends at its Maximum.
            pbrStatus.Maximum = grdDBObjects.Rows.Count
            pbrStatus.Value = 0
            DisplayProgressPercentage(pbrStatus.Value, pbrStatus.Maximum)
            For Each R As UltraGridRow In grdDBObjects.Rows
                Try
                    With R
                        For intIndex = 0 To objDBComparison.FirstDBColumnNames.Count - 1
                            Try
                                ' Pairs the i-th entry of FirstDBColumnNames with the i-th of
                                ' SecondDBColumnNames, so both lists must name matching fields in
                                ' the same order. Cells are compared by their displayed text, and
                                ' columns listed in FirstDBColumnHidden are never highlighted. A
                                ' key that is not in the grid throws here and skips only that one
                                ' pair.
                                If Not .Cells(objDBComparison.FirstDBColumnNames.Item(intIndex).ToString).Text = .Cells(objDBComparison.SecondDBColumnNames.Item(intIndex).ToString).Text AndAlso Not FirstDBColumnHidden.Contains(objDBComparison.FirstDBColumnNames.Item(intIndex).ToString) = True Then
                                    .Cells(objDBComparison.FirstDBColumnNames.Item(intIndex).ToString).Appearance.ForeColor = Color.Red
                                    .Cells(objDBComparison.SecondDBColumnNames.Item(intIndex).ToString).Appearance.ForeColor = Color.Red
                                    .Appearance.BackColor = Color.AliceBlue
                                End If
                            Catch ex As Exception
                                Debug.WriteLine(ex.Message)
                            End Try
                        Next
                        ' This lets the window repaint the progress and handle clicks while the
                        ' rows are coloured.
                        My.Application.DoEvents()
                        pbrStatus.Value += 1
                        DisplayProgressPercentage(pbrStatus.Value, pbrStatus.Maximum)
                    End With
                Catch ex As Exception
                    Debug.WriteLine(ex.Message)
                End Try
            Next

        Catch ex As Exception
            MessageBox.Show(ex.Message, ex.GetType.ToString)
        Finally
            Me.Cursor = Cursors.Default
        End Try

    End Sub
#End Region

#Region "Events.."

    Private Sub btnCompare_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCompare.Click
        Dim strFunctionName As String = String.Empty
        Dim blnComparing As Boolean = False

        Try
            ' A comparison cannot start unless table-name comparison is checked.
            If chkTableName.Checked = False Then
                MessageBox.Show("You can not compare, select appropriate columns", "Invalid Selection", MessageBoxButtons.OK, MessageBoxIcon.Information)
                Exit Sub
            End If

            ' A checked filter option whose button is disabled is rejected before anything is
            ' fetched.
            If (optFilterMismatchDataType.Checked AndAlso optFilterMismatchDataType.Enabled = False) OrElse _
               (optFilterMismatchFieldDescription.Checked AndAlso optFilterMismatchFieldDescription.Enabled = False) OrElse _
               (optFilterActualText.Checked AndAlso optFilterActualText.Enabled = False) OrElse _
               (optFilterMismatchIsIdentity.Checked AndAlso optFilterMismatchIsIdentity.Enabled = False) OrElse _
               (optFilterMismatchIsNull.Checked AndAlso optFilterMismatchIsNull.Enabled = False) OrElse _
               (optFilterMismatchLength.Checked AndAlso optFilterMismatchLength.Enabled = False) OrElse _
               (optFilterMismatchRecordCount.Checked AndAlso optFilterMismatchRecordCount.Enabled = False) Then
                MessageBox.Show("Filter option selected is not available in this context", "Invalid Filter", MessageBoxButtons.OK, MessageBoxIcon.Information)
                Exit Sub
            End If

            ' The button caption doubles as the run state: "&Compare" starts a comparison and
            ' "&Stop" means one is running.
            If btnCompare.Text = "&Compare" Then
                blnComparing = True
                Me.Cursor = Cursors.WaitCursor
                datLastComparisonStarted = Now()
                lblLastComparisonTime.Text = "Started : " & Format(datLastComparisonStarted, "dd-MMM-yy HH:mm:ss")
                btnCompare.Text = "&Stop"
                objDBComparison.blnStopComparison = False
                Application.DoEvents()

                ' strFunctionName names the current stage, so the error box in the handler is
                ' titled with the step that failed.
                strFunctionName = "Preparing for comparison..."
                StatusLabel.Text = strFunctionName
                dsDBObjects.Tables.Clear()
                grdDBObjects.DataSource = Nothing

                strFunctionName = "Fectching " & cboDatabaseName1.Text & " on " & GetConnectionString(DB.Source).SqlServerInstance
                StatusLabel.Text = strFunctionName
                ' With database "Sales" this gives "Sales1". The same key is passed to
                ' FillDBObjects and FillComparisonTable and is used as the first grid group key.
                strDBName1 = "" & cboDatabaseName1.Text & "1"
                objDBComparison.FillDBObjects(GetConnectionString(DB.Source), dsDBObjects, strDBName1, "1", "1")
                Application.DoEvents()

                strFunctionName = "Fectching " & cboDatabaseName2.Text & " on " & GetConnectionString(DB.Target).SqlServerInstance
                StatusLabel.Text = strFunctionName
                strDBName2 = "" & cboDatabaseName2.Text & "2"
                objDBComparison.FillDBObjects(GetConnectionString(DB.Target), dsDBObjects, strDBName2, "2", "2")
                Application.DoEvents()

                objDBComparison.objFirstDBConnectionString = GetConnectionString(DB.Source)
                objDBComparison.objSecondDBConnectionString = GetConnectionString(DB.Target)

                strFunctionName = "Comparing databases objects ..."
                StatusLabel.Text = strFunctionName
                objDBComparison.FillComparisonTable(dsDBObjects, strDBName1, strDBName2, strComparisonTableName, "1", "1", "2", "2")

                strFunctionName = "Displaying results ..."
                StatusLabel.Text = strFunctionName

                ShowResultsInGrid()

                datLastComparisonFinished = Now()
                ' Only Hours, Minutes and Seconds are shown, without padding, so 1 h 5 min 3 s
                ' appears as "1:5:3".
                datLastComparisonTime = datLastComparisonFinished.Subtract(datLastComparisonStarted)
                With lblLastComparisonTime
                    .Text = .Text & vbCrLf & "Finished : " & Format(datLastComparisonFinished, "dd-MMM-yy HH:mm:ss")

                    .Text = .Text & vbCrLf & "Consumed : " & _
                        datLastComparisonTime.Hours & ":" & _
                        datLastComparisonTime.Minutes & ":" & _
                        datLastComparisonTime.Seconds & ""
                End With
                StatusLabel.Text = "Comparison completed"
            Else
                ' A second click can only arrive during a running comparison, through one of the
                ' DoEvents calls. It ends the comparison's fill loop, and the rows merged so far are shown.
                objDBComparison.blnStopComparison = True
            End If

        Catch ex As Exception
            MessageBox.Show(ex.Message, strFunctionName, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        Finally
            ' Only the click that ran the comparison offers the button as Compare again; the stop
            ' click leaves it as Stop until the comparison has ended.
            If blnComparing Then
                Me.Cursor = Cursors.Arrow
                btnCompare.Text = "&Compare"
            End If
        End Try

    End Sub

    Private Sub FilterRecords()
        Try
            ' Select Case True takes the first radio button that is checked. Case Else covers the
            ' case where none is checked.
            Select Case True
                Case optNoFilter.Checked = True
                    grdDBObjects.DataSource = GetFilteredView(enuObjectsFilter.All)
                Case optFilterFullMatched.Checked = True
                    grdDBObjects.DataSource = GetFilteredView(enuObjectsFilter.FullMatched)
                Case optFilterNotMatched.Checked = True
                    grdDBObjects.DataSource = GetFilteredView(enuObjectsFilter.NotMatched)
                Case optFilterMismatchFieldDescription.Checked = True
                    grdDBObjects.DataSource = GetFilteredView(enuObjectsFilter.MismatchDescription)
                Case optFilterMismatchRecordCount.Checked = True
                    grdDBObjects.DataSource = GetFilteredView(enuObjectsFilter.MismatchRecordCount)
                Case optFilterActualText.Checked = True
                    grdDBObjects.DataSource = GetFilteredView(enuObjectsFilter.MismatchActualText)
                Case optFilterActualTextLength.Checked = True
                    grdDBObjects.DataSource = GetFilteredView(enuObjectsFilter.MismatchActualTextLength)
                Case optFilterMissingTables.Checked = True
                    grdDBObjects.DataSource = GetFilteredView(enuObjectsFilter.MissingTables)
                Case optFilterMissingTablesSource.Checked = True
                    grdDBObjects.DataSource = GetFilteredView(enuObjectsFilter.MissingTablesSource)
                Case optFilterMissingTablesTarget.Checked = True
                    grdDBObjects.DataSource = GetFilteredView(enuObjectsFilter.MissingTablesTarget)
                Case optFilterMismatchDataType.Checked = True
                    grdDBObjects.DataSource = GetFilteredView(enuObjectsFilter.MismatchDataType)
                Case optFilterMismatchLength.Checked = True
                    grdDBObjects.DataSource = GetFilteredView(enuObjectsFilter.MismatchLength)
                Case optFilterMismatchIsNull.Checked = True
                    grdDBObjects.DataSource = GetFilteredView(enuObjectsFilter.MismatchIsNullable)
                Case optFilterMismatchIsIdentity.Checked = True
                    grdDBObjects.DataSource = GetFilteredView(enuObjectsFilter.MismatchIsIdentity)
                Case Else
                    MessageBox.Show("This filter option is not incorporated yet", "Option not available", MessageBoxButtons.OK, MessageBoxIcon.Information)
                    Exit Sub
            End Select

        Catch ex As Exception
            MessageBox.Show(ex.Message, "Filtering Records", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        End Try
    End Sub

    Private Sub ShowResultsInGrid()
        Try

            ' The table is bound first, and FilterRecords then rebinds to the filtered
            ' DefaultView. Both must happen before GridSetting, which reads the grid's columns and
            ' rows to build groups, captions and highlighting.
            grdDBObjects.DataSource = dsDBObjects.Tables(strComparisonTableName)

            FilterRecords()

            GridSetting()

            TabControl.SelectedTab = TabPageComparison

        Catch ex As Exception
            MessageBox.Show(ex.Message, "Show Results", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        End Try
    End Sub

    Private Sub btnExport_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnExport.Click
        Try
            If SaveFileDialog.ShowDialog(Me) <> Windows.Forms.DialogResult.OK Then
                Exit Sub
            End If
            Library.ExportToExcel.SaveFile(Me.grdDBObjects, SaveFileDialog.FileName)

        Catch ex As Exception
            MessageBox.Show(ex.Message, ex.GetType.ToString)
        Finally
            Me.Cursor = Cursors.Arrow
        End Try
    End Sub

    Private Sub frmDBComparison_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        SaveSetting()
    End Sub


#End Region


End Class
