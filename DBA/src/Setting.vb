''' <summary>
''' The saved connections and object types, kept in My.Settings as user settings. Passwords are
''' never saved.
''' </summary>
Module Setting

    ''' <summary>
    ''' Module properties are shared, so every form reads and writes one copy. LoadSetting and
    ''' SaveSetting find each one by reflection, so each public property needs a My.Settings entry
    ''' of the same name and type.
    ''' </summary>
    Public Property SourceSQLServerInstance As String
    Public Property SourceSQLServerUserName As String
    Public Property SourceSQLServerDatabase As String
    Public Property TargetSQLServerInstance As String
    Public Property TargetSQLServerUserName As String
    Public Property TargetSQLServerDatabase As String

    Public Property ShowUserTables As Boolean
    Public Property ShowSystemTables As Boolean
    Public Property ShowViews As Boolean
    Public Property ShowStoredProcedures As Boolean
    Public Property ShowExtendedStoredProcedures As Boolean
    Public Property ShowReplicationFilterStoredProcedures As Boolean
    Public Property ShowScalarFunctions As Boolean
    Public Property ShowTableFunctions As Boolean
    Public Property ShowInlineTableFunctions As Boolean
    Public Property ShowCheckConstraints As Boolean
    Public Property ShowDefaultConstraints As Boolean
    Public Property ShowPrimaryKeysAndUniqueKeys As Boolean
    Public Property ShowLogs As Boolean
    Public Property ShowRules As Boolean
    Public Property ShowTriggers As Boolean

    ' Each property above is kept in My.Settings under its own name.
    Public Sub LoadSetting()
        For Each objProperty As System.Reflection.PropertyInfo In GetType(Setting).GetProperties()
            ' Nothing works as the target because module properties are shared. A missing or
            ' mistyped setting throws partway, leaving earlier properties already loaded.
            objProperty.SetValue(Nothing, My.Settings(objProperty.Name), Nothing)
        Next
    End Sub

    Public Sub SaveSetting()
        For Each objProperty As System.Reflection.PropertyInfo In GetType(Setting).GetProperties()
            ' Values change only the in-memory settings. Save then writes them all together, so a
            ' failure here persists nothing.
            My.Settings(objProperty.Name) = objProperty.GetValue(Nothing, Nothing)
        Next
        My.Settings.Save()
    End Sub

End Module
