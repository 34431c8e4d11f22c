Imports Infragistics.Win.UltraWinGrid
Imports System.Data.Sql
Imports System.Data.SqlClient
Imports Library

Partial Public Class frmDBComparison
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Loads the name of every database on the server named by the connection string into table
    ''' strTableName of dsDBObjects, and returns True on success.
    ''' </summary>
    Private Function FillDatabasesNames(ByVal objConnectionString As ConnectionString, ByRef dsDBObjects As DataSet, ByVal strTableName As String) As Boolean
        Try
            Dim strSql As String
            Dim objData As SqlDataAdapter

            ' sysdatabases is a catalog view of master, so the query must run there, whatever
            ' database the caller had set.
            objConnectionString.DatabaseName = "Master"

            ' The rows include the system databases (master, model, msdb, tempdb) as well as user
            ' databases.
            strSql = "Select Name From sysdatabases"
            objData = New SqlDataAdapter(strSql, objConnectionString.ToString)
            ' Fill opens and closes the connection itself. If strTableName already exists in the
            ' dataset, the rows are appended, so a repeated call without clearing the table lists
            ' each name twice.
            objData.Fill(dsDBObjects, strTableName)

            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Lists the SQL Servers found on the network in a table named SQLServerEnumeration. Where the
    ''' network can not be browsed the list stays empty, and a server name is typed instead.
    ''' </summary>
    Private Function GetSQLServerInstancesAvailable() As DataTable
        Dim dtSQLServers As DataTable
        Try
            dtSQLServers = SqlDataSourceEnumerator.Instance.GetDataSources()
        Catch ex As NotImplementedException
            dtSQLServers = New DataTable
            dtSQLServers.Columns.Add("ServerName")
        End Try
        dtSQLServers.TableName = "SQLServerEnumeration"
        Return dtSQLServers
    End Function

    ''' <summary>
    ''' Shows the server names of the SQLServerEnumeration table in the combo's list.
    ''' </summary>
    Private Sub SetSQLServerEnumerationCombo(ByVal cboSQLServer As UltraCombo)
        cboSQLServer.DisplayMember = "ServerName"
        cboSQLServer.ValueMember = "ServerName"
    End Sub

End Class
