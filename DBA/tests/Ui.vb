Imports System.Reflection

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Opens DBA's forms as a user does and answers the message boxes and dialogs that a job opens.
''' </summary>
Module Ui

    ''' <summary>Presses a dialog's default button: OK or Yes, Save or Open.</summary>
    Public ReadOnly Accept As Action(Of Form) = Sub(frm) frm.AcceptButton.PerformClick()

    ''' <summary>
    ''' Runs objAction and answers each modal window that it opens with the next of Answers; a window
    ''' beyond them is cancelled. A window still open after its answer, such as a file dialog still
    ''' filling its list, is answered again. Returns what the windows showed: a message box's text,
    ''' else a title.
    ''' </summary>
    Public Function Answering(ByVal objAction As Action, ByVal ParamArray Answers As Action(Of Form)()) As List(Of String)
        Dim Shown As New List(Of String)
        Dim Pending As New Queue(Of Action(Of Form))(Answers)
        Dim Answered As New Dictionary(Of Form, Action(Of Form))
        Dim Cancel As Action(Of Form) = Sub(frm) frm.DialogResult = DialogResult.Cancel
        Using tmrAnswer As New Timer With {.Interval = 300}
            AddHandler tmrAnswer.Tick,
                Sub()
                    For Each frm As Form In Application.OpenForms.Cast(Of Form)().ToList()
                        If frm.Modal AndAlso frm.Visible Then
                            If Not Answered.ContainsKey(frm) Then
                                Dim fldText As FieldInfo = frm.GetType().GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance)
                                Shown.Add(If(fldText Is Nothing, frm.Text, CStr(fldText.GetValue(frm))))
                                Answered(frm) = If(Pending.Count > 0, Pending.Dequeue(), Cancel)
                            End If
                            Answered(frm)(frm)
                        End If
                    Next
                End Sub
            tmrAnswer.Start()
            objAction()
        End Using
        Return Shown
    End Function

    ''' <summary>DB Comparison on the test databases, reached through the SQL Server stand-in.</summary>
    Public Function OpenComparison() As frmDBComparison
        Dim frm As New frmDBComparison
        frm.Show()
        frm.cboSQLServerName1.Text = "localhost"
        frm.txtUserName1.Text = "dba"
        frm.txtPassword1.Text = "dba"
        frm.cboDatabaseName1.Text = "dba_test_source"
        frm.cboSQLServerName2.Text = "localhost"
        frm.txtUserName2.Text = "dba"
        frm.txtPassword2.Text = "dba"
        frm.cboDatabaseName2.Text = "dba_test_target"
        For Each chkObjectType In {frm.chkTables, frm.chkViews, frm.chkStoredProcedures, frm.chkFunctions, frm.chkConstraints, frm.chkTriggers}
            chkObjectType.Checked = True
        Next
        frm.optNoFilter.Checked = True
        Return frm
    End Function

    ''' <summary>Compares, and returns the messages shown.</summary>
    Public Function Compare(ByVal frm As frmDBComparison) As List(Of String)
        Return Answering(Sub() frm.btnCompare.PerformClick())
    End Function

    Public Function Row(ByVal frm As frmDBComparison, ByVal strTable As String, Optional ByVal strColumn As String = "") As Infragistics.Win.UltraWinGrid.UltraGridRow
        Return frm.grdDBObjects.Rows.Single(Function(R) R.Cells("1Table1").Text = strTable AndAlso R.Cells("1Column1").Text = strColumn)
    End Function

    Public Function TempFile(ByVal strExtension As String) As String
        Return IO.Path.Combine(IO.Path.GetTempPath(), Guid.NewGuid().ToString() & strExtension)
    End Function

End Module
