Option Strict On
Option Explicit On


Namespace My

    <Global.System.Runtime.CompilerServices.CompilerGeneratedAttribute(), _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("Microsoft.VisualStudio.Editors.SettingsDesigner.SettingsSingleFileGenerator", "8.0.0.0"), _
     Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)> _
    Partial Friend NotInheritable Class MySettings
        Inherits Global.System.Configuration.ApplicationSettingsBase

        Private Shared defaultInstance As MySettings = CType(Global.System.Configuration.ApplicationSettingsBase.Synchronized(New MySettings), MySettings)

#Region "My.Settings Auto-Save Functionality"
#If _MyType = "WindowsForms" Then
        Private Shared addedHandler As Boolean

        Private Shared addedHandlerLockObject As New Object

        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)> _
        Private Shared Sub AutoSaveSettings(ByVal sender As Global.System.Object, ByVal e As Global.System.EventArgs)
            If My.Application.SaveMySettingsOnExit Then
                My.Settings.Save()
            End If
        End Sub
#End If
#End Region

        Public Shared ReadOnly Property [Default]() As MySettings
            Get

#If _MyType = "WindowsForms" Then
                   If Not addedHandler Then
                        SyncLock addedHandlerLockObject
                            If Not addedHandler Then
                                AddHandler My.Application.Shutdown, AddressOf AutoSaveSettings
                                addedHandler = True
                            End If
                        End SyncLock
                    End If
#End If
                Return defaultInstance
            End Get
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), Global.System.Configuration.DefaultSettingValueAttribute("localhost")> _
        Public Property SourceSQLServerInstance() As String
            Get
                Return CType(Me("SourceSQLServerInstance"), String)
            End Get
            Set(ByVal value As String)
                Me("SourceSQLServerInstance") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), Global.System.Configuration.DefaultSettingValueAttribute("sa")> _
        Public Property SourceSQLServerUserName() As String
            Get
                Return CType(Me("SourceSQLServerUserName"), String)
            End Get
            Set(ByVal value As String)
                Me("SourceSQLServerUserName") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), Global.System.Configuration.DefaultSettingValueAttribute("master")> _
        Public Property SourceSQLServerDatabase() As String
            Get
                Return CType(Me("SourceSQLServerDatabase"), String)
            End Get
            Set(ByVal value As String)
                Me("SourceSQLServerDatabase") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), Global.System.Configuration.DefaultSettingValueAttribute("localhost")> _
        Public Property TargetSQLServerInstance() As String
            Get
                Return CType(Me("TargetSQLServerInstance"), String)
            End Get
            Set(ByVal value As String)
                Me("TargetSQLServerInstance") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), Global.System.Configuration.DefaultSettingValueAttribute("sa")> _
        Public Property TargetSQLServerUserName() As String
            Get
                Return CType(Me("TargetSQLServerUserName"), String)
            End Get
            Set(ByVal value As String)
                Me("TargetSQLServerUserName") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), Global.System.Configuration.DefaultSettingValueAttribute("master")> _
        Public Property TargetSQLServerDatabase() As String
            Get
                Return CType(Me("TargetSQLServerDatabase"), String)
            End Get
            Set(ByVal value As String)
                Me("TargetSQLServerDatabase") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), Global.System.Configuration.DefaultSettingValueAttribute("True")> _
        Public Property ShowUserTables() As Boolean
            Get
                Return CType(Me("ShowUserTables"), Boolean)
            End Get
            Set(ByVal value As Boolean)
                Me("ShowUserTables") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), Global.System.Configuration.DefaultSettingValueAttribute("False")> _
        Public Property ShowSystemTables() As Boolean
            Get
                Return CType(Me("ShowSystemTables"), Boolean)
            End Get
            Set(ByVal value As Boolean)
                Me("ShowSystemTables") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), Global.System.Configuration.DefaultSettingValueAttribute("True")> _
        Public Property ShowViews() As Boolean
            Get
                Return CType(Me("ShowViews"), Boolean)
            End Get
            Set(ByVal value As Boolean)
                Me("ShowViews") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), Global.System.Configuration.DefaultSettingValueAttribute("True")> _
        Public Property ShowStoredProcedures() As Boolean
            Get
                Return CType(Me("ShowStoredProcedures"), Boolean)
            End Get
            Set(ByVal value As Boolean)
                Me("ShowStoredProcedures") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), Global.System.Configuration.DefaultSettingValueAttribute("True")> _
        Public Property ShowExtendedStoredProcedures() As Boolean
            Get
                Return CType(Me("ShowExtendedStoredProcedures"), Boolean)
            End Get
            Set(ByVal value As Boolean)
                Me("ShowExtendedStoredProcedures") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), Global.System.Configuration.DefaultSettingValueAttribute("True")> _
        Public Property ShowReplicationFilterStoredProcedures() As Boolean
            Get
                Return CType(Me("ShowReplicationFilterStoredProcedures"), Boolean)
            End Get
            Set(ByVal value As Boolean)
                Me("ShowReplicationFilterStoredProcedures") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), Global.System.Configuration.DefaultSettingValueAttribute("True")> _
        Public Property ShowScalarFunctions() As Boolean
            Get
                Return CType(Me("ShowScalarFunctions"), Boolean)
            End Get
            Set(ByVal value As Boolean)
                Me("ShowScalarFunctions") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), Global.System.Configuration.DefaultSettingValueAttribute("True")> _
        Public Property ShowTableFunctions() As Boolean
            Get
                Return CType(Me("ShowTableFunctions"), Boolean)
            End Get
            Set(ByVal value As Boolean)
                Me("ShowTableFunctions") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), Global.System.Configuration.DefaultSettingValueAttribute("True")> _
        Public Property ShowInlineTableFunctions() As Boolean
            Get
                Return CType(Me("ShowInlineTableFunctions"), Boolean)
            End Get
            Set(ByVal value As Boolean)
                Me("ShowInlineTableFunctions") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), Global.System.Configuration.DefaultSettingValueAttribute("True")> _
        Public Property ShowCheckConstraints() As Boolean
            Get
                Return CType(Me("ShowCheckConstraints"), Boolean)
            End Get
            Set(ByVal value As Boolean)
                Me("ShowCheckConstraints") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), Global.System.Configuration.DefaultSettingValueAttribute("True")> _
        Public Property ShowDefaultConstraints() As Boolean
            Get
                Return CType(Me("ShowDefaultConstraints"), Boolean)
            End Get
            Set(ByVal value As Boolean)
                Me("ShowDefaultConstraints") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), Global.System.Configuration.DefaultSettingValueAttribute("True")> _
        Public Property ShowPrimaryKeysAndUniqueKeys() As Boolean
            Get
                Return CType(Me("ShowPrimaryKeysAndUniqueKeys"), Boolean)
            End Get
            Set(ByVal value As Boolean)
                Me("ShowPrimaryKeysAndUniqueKeys") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), Global.System.Configuration.DefaultSettingValueAttribute("True")> _
        Public Property ShowLogs() As Boolean
            Get
                Return CType(Me("ShowLogs"), Boolean)
            End Get
            Set(ByVal value As Boolean)
                Me("ShowLogs") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), Global.System.Configuration.DefaultSettingValueAttribute("True")> _
        Public Property ShowRules() As Boolean
            Get
                Return CType(Me("ShowRules"), Boolean)
            End Get
            Set(ByVal value As Boolean)
                Me("ShowRules") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), Global.System.Configuration.DefaultSettingValueAttribute("True")> _
        Public Property ShowTriggers() As Boolean
            Get
                Return CType(Me("ShowTriggers"), Boolean)
            End Get
            Set(ByVal value As Boolean)
                Me("ShowTriggers") = value
            End Set
        End Property
    End Class

    <Global.Microsoft.VisualBasic.HideModuleNameAttribute(), _
     Global.System.Runtime.CompilerServices.CompilerGeneratedAttribute()> _
    Friend Module MySettingsProperty

        <Global.System.ComponentModel.Design.HelpKeywordAttribute("My.Settings")> _
        Friend ReadOnly Property Settings() As Global.DBA.My.MySettings
            Get
                Return Global.DBA.My.MySettings.Default
            End Get
        End Property
    End Module
End Namespace
