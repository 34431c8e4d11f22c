Partial Public Class frmDBComparison
    Inherits System.Windows.Forms.Form

#Region " Windows Form Designer generated code "

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmDBComparison))
        Me.lblUserName1 = New System.Windows.Forms.Label
        Me.txtUserName1 = New System.Windows.Forms.TextBox
        Me.txtPassword1 = New System.Windows.Forms.TextBox
        Me.lblPassword1 = New System.Windows.Forms.Label
        Me.lblDatabaseName1 = New System.Windows.Forms.Label
        Me.lblDatabaseName2 = New System.Windows.Forms.Label
        Me.grdDBObjects = New Infragistics.Win.UltraWinGrid.UltraGrid
        Me.lblSQLServerName1 = New System.Windows.Forms.Label
        Me.txtQuery = New System.Windows.Forms.TextBox
        Me.TabControl = New System.Windows.Forms.TabControl
        Me.TabPageComparison = New System.Windows.Forms.TabPage
        Me.TabPageFilters = New System.Windows.Forms.TabPage
        Me.gbxColumnFilter = New System.Windows.Forms.GroupBox
        Me.chkActualTextLength = New Infragistics.Win.UltraWinEditors.UltraCheckEditor
        Me.chkFieldIsIdentity = New Infragistics.Win.UltraWinEditors.UltraCheckEditor
        Me.chkActualText = New Infragistics.Win.UltraWinEditors.UltraCheckEditor
        Me.chkFieldDescription = New Infragistics.Win.UltraWinEditors.UltraCheckEditor
        Me.chkRecordCount = New Infragistics.Win.UltraWinEditors.UltraCheckEditor
        Me.chkFieldName = New Infragistics.Win.UltraWinEditors.UltraCheckEditor
        Me.chkFieldIsNull = New Infragistics.Win.UltraWinEditors.UltraCheckEditor
        Me.chkFieldType = New Infragistics.Win.UltraWinEditors.UltraCheckEditor
        Me.chkFieldLength = New Infragistics.Win.UltraWinEditors.UltraCheckEditor
        Me.chkTableName = New Infragistics.Win.UltraWinEditors.UltraCheckEditor
        Me.GroupBox3 = New System.Windows.Forms.GroupBox
        Me.optFilterActualTextLength = New System.Windows.Forms.RadioButton
        Me.optFilterMismatchIsIdentity = New System.Windows.Forms.RadioButton
        Me.optFilterMismatchFieldDescription = New System.Windows.Forms.RadioButton
        Me.optFilterMismatchRecordCount = New System.Windows.Forms.RadioButton
        Me.optFilterActualText = New System.Windows.Forms.RadioButton
        Me.optFilterMissingTables = New System.Windows.Forms.RadioButton
        Me.optFilterMismatchDataType = New System.Windows.Forms.RadioButton
        Me.optFilterMissingTablesTarget = New System.Windows.Forms.RadioButton
        Me.optFilterMismatchIsNull = New System.Windows.Forms.RadioButton
        Me.optNoFilter = New System.Windows.Forms.RadioButton
        Me.optFilterMismatchLength = New System.Windows.Forms.RadioButton
        Me.optFilterMissingTablesSource = New System.Windows.Forms.RadioButton
        Me.optFilterNotMatched = New System.Windows.Forms.RadioButton
        Me.optFilterFullMatched = New System.Windows.Forms.RadioButton
        Me.Label1 = New System.Windows.Forms.Label
        Me.Label2 = New System.Windows.Forms.Label
        Me.Label3 = New System.Windows.Forms.Label
        Me.GroupBox2 = New System.Windows.Forms.GroupBox
        Me.chkSystemTables = New Infragistics.Win.UltraWinEditors.UltraCheckEditor
        Me.chkViews = New Infragistics.Win.UltraWinEditors.UltraCheckEditor
        Me.chkTriggers = New Infragistics.Win.UltraWinEditors.UltraCheckEditor
        Me.chkFunctions = New Infragistics.Win.UltraWinEditors.UltraCheckEditor
        Me.chkConstraints = New Infragistics.Win.UltraWinEditors.UltraCheckEditor
        Me.chkStoredProcedures = New Infragistics.Win.UltraWinEditors.UltraCheckEditor
        Me.chkTables = New Infragistics.Win.UltraWinEditors.UltraCheckEditor
        Me.TabPageSetting = New System.Windows.Forms.TabPage
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.lblActualTextComparisonStart = New System.Windows.Forms.Label
        Me.lblActualTextComparisonLength = New System.Windows.Forms.Label
        Me.txtActualTextComparisonStart = New System.Windows.Forms.TextBox
        Me.txtActualTextComparisonLength = New System.Windows.Forms.TextBox
        Me.ddTarget = New Infragistics.Win.UltraWinGrid.UltraDropDown
        Me.ddSource = New Infragistics.Win.UltraWinGrid.UltraDropDown
        Me.btnGetDbObjects = New System.Windows.Forms.Button
        Me.grdSelectedObjects = New Infragistics.Win.UltraWinGrid.UltraGrid
        Me.TabPageScript = New System.Windows.Forms.TabPage
        Me.txtEmbedLine = New System.Windows.Forms.TextBox
        Me.lblEmbedLine = New System.Windows.Forms.Label
        Me.chkSeparateScriptEachColumn = New System.Windows.Forms.CheckBox
        Me.chkVerifyBeforeCreatingObject = New System.Windows.Forms.CheckBox
        Me.btnGenerateScript = New System.Windows.Forms.Button
        Me.txtScript = New System.Windows.Forms.TextBox
        Me.btnLoadComparison = New System.Windows.Forms.Button
        Me.btnSaveComparison = New System.Windows.Forms.Button
        Me.btnExport = New System.Windows.Forms.Button
        Me.lblSQLServerName2 = New System.Windows.Forms.Label
        Me.txtPassword2 = New System.Windows.Forms.TextBox
        Me.lblPassword2 = New System.Windows.Forms.Label
        Me.txtUserName2 = New System.Windows.Forms.TextBox
        Me.lblUserName2 = New System.Windows.Forms.Label
        Me.SaveFileDialog = New System.Windows.Forms.SaveFileDialog
        Me.gbxSource = New System.Windows.Forms.GroupBox
        Me.btnConnectionManager = New System.Windows.Forms.Button
        Me.cboDatabaseName1 = New Infragistics.Win.UltraWinGrid.UltraCombo
        Me.cboSQLServerName1 = New Infragistics.Win.UltraWinGrid.UltraCombo
        Me.gbxTarget = New System.Windows.Forms.GroupBox
        Me.cboDatabaseName2 = New Infragistics.Win.UltraWinGrid.UltraCombo
        Me.cboSQLServerName2 = New Infragistics.Win.UltraWinGrid.UltraCombo
        Me.cboDB1 = New Infragistics.Win.UltraWinEditors.UltraComboEditor
        Me.cboDB2 = New Infragistics.Win.UltraWinEditors.UltraComboEditor
        Me.lblSourceDB = New Infragistics.Win.Misc.UltraLabel
        Me.lblTargetDB = New Infragistics.Win.Misc.UltraLabel
        Me.btnCompare = New System.Windows.Forms.Button
        Me.StatusStripPercentage = New System.Windows.Forms.StatusStrip
        Me.StatusLabel = New System.Windows.Forms.ToolStripStatusLabel
        Me.pbrStatus = New System.Windows.Forms.ToolStripProgressBar
        Me.tsslblPercentage = New System.Windows.Forms.ToolStripStatusLabel
        Me.lblLastComparisonTime = New System.Windows.Forms.Label
        Me.SaveFileDialog1 = New System.Windows.Forms.SaveFileDialog
        Me.OpenFileDialog1 = New System.Windows.Forms.OpenFileDialog
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.txtScriptPrefix = New System.Windows.Forms.TextBox
        Me.lblScriptPrefix = New System.Windows.Forms.Label
        Me.txtScriptPostfix = New System.Windows.Forms.TextBox
        Me.lblScriptPostfix = New System.Windows.Forms.Label
        CType(Me.grdDBObjects, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabControl.SuspendLayout()
        Me.TabPageComparison.SuspendLayout()
        Me.TabPageFilters.SuspendLayout()
        Me.gbxColumnFilter.SuspendLayout()
        Me.GroupBox3.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.TabPageSetting.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        CType(Me.ddTarget, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ddSource, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.grdSelectedObjects, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabPageScript.SuspendLayout()
        Me.gbxSource.SuspendLayout()
        CType(Me.cboDatabaseName1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cboSQLServerName1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.gbxTarget.SuspendLayout()
        CType(Me.cboDatabaseName2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cboSQLServerName2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cboDB1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cboDB2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.StatusStripPercentage.SuspendLayout()
        Me.SuspendLayout()
        '
        'lblUserName1
        '
        Me.lblUserName1.AutoSize = True
        Me.lblUserName1.Location = New System.Drawing.Point(8, 44)
        Me.lblUserName1.Name = "lblUserName1"
        Me.lblUserName1.Size = New System.Drawing.Size(63, 13)
        Me.lblUserName1.TabIndex = 2
        Me.lblUserName1.Text = "User Name:"
        '
        'txtUserName1
        '
        Me.txtUserName1.Location = New System.Drawing.Point(108, 40)
        Me.txtUserName1.Name = "txtUserName1"
        Me.txtUserName1.Size = New System.Drawing.Size(100, 20)
        Me.txtUserName1.TabIndex = 3
        '
        'txtPassword1
        '
        Me.txtPassword1.Location = New System.Drawing.Point(272, 40)
        Me.txtPassword1.Name = "txtPassword1"
        Me.txtPassword1.PasswordChar = Global.Microsoft.VisualBasic.ChrW(43)
        Me.txtPassword1.Size = New System.Drawing.Size(100, 20)
        Me.txtPassword1.TabIndex = 5
        '
        'lblPassword1
        '
        Me.lblPassword1.AutoSize = True
        Me.lblPassword1.Location = New System.Drawing.Point(216, 44)
        Me.lblPassword1.Name = "lblPassword1"
        Me.lblPassword1.Size = New System.Drawing.Size(56, 13)
        Me.lblPassword1.TabIndex = 4
        Me.lblPassword1.Text = "Password:"
        '
        'lblDatabaseName1
        '
        Me.lblDatabaseName1.AutoSize = True
        Me.lblDatabaseName1.Location = New System.Drawing.Point(8, 68)
        Me.lblDatabaseName1.Name = "lblDatabaseName1"
        Me.lblDatabaseName1.Size = New System.Drawing.Size(87, 13)
        Me.lblDatabaseName1.TabIndex = 6
        Me.lblDatabaseName1.Text = "Database Name:"
        '
        'lblDatabaseName2
        '
        Me.lblDatabaseName2.AutoSize = True
        Me.lblDatabaseName2.Location = New System.Drawing.Point(8, 70)
        Me.lblDatabaseName2.Name = "lblDatabaseName2"
        Me.lblDatabaseName2.Size = New System.Drawing.Size(87, 13)
        Me.lblDatabaseName2.TabIndex = 6
        Me.lblDatabaseName2.Text = "Database Name:"
        '
        'grdDBObjects
        '
        Me.grdDBObjects.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.grdDBObjects.DisplayLayout.BorderStyle = CType(9, Infragistics.Win.UIElementBorderStyle)
        Me.grdDBObjects.DisplayLayout.BorderStyleCaption = CType(9, Infragistics.Win.UIElementBorderStyle)
        Me.grdDBObjects.Location = New System.Drawing.Point(4, 8)
        Me.grdDBObjects.Name = "grdDBObjects"
        Me.grdDBObjects.Size = New System.Drawing.Size(1006, 440)
        Me.grdDBObjects.TabIndex = 0
        Me.grdDBObjects.Text = "DB Objects"
        '
        'lblSQLServerName1
        '
        Me.lblSQLServerName1.AutoSize = True
        Me.lblSQLServerName1.Location = New System.Drawing.Point(8, 20)
        Me.lblSQLServerName1.Name = "lblSQLServerName1"
        Me.lblSQLServerName1.Size = New System.Drawing.Size(96, 13)
        Me.lblSQLServerName1.TabIndex = 0
        Me.lblSQLServerName1.Text = "SQL Server Name:"
        '
        'txtQuery
        '
        Me.txtQuery.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.txtQuery.Location = New System.Drawing.Point(1000, 8)
        Me.txtQuery.Multiline = True
        Me.txtQuery.Name = "txtQuery"
        Me.txtQuery.Size = New System.Drawing.Size(230, 177)
        Me.txtQuery.TabIndex = 13
        Me.txtQuery.Visible = False
        '
        'TabControl
        '
        Me.TabControl.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.TabControl.Appearance = System.Windows.Forms.TabAppearance.FlatButtons
        Me.TabControl.Controls.Add(Me.TabPageComparison)
        Me.TabControl.Controls.Add(Me.TabPageFilters)
        Me.TabControl.Controls.Add(Me.TabPageSetting)
        Me.TabControl.Controls.Add(Me.TabPageScript)
        Me.TabControl.Location = New System.Drawing.Point(4, 100)
        Me.TabControl.Multiline = True
        Me.TabControl.Name = "TabControl"
        Me.TabControl.SelectedIndex = 0
        Me.TabControl.Size = New System.Drawing.Size(1022, 483)
        Me.TabControl.TabIndex = 4
        '
        'TabPageComparison
        '
        Me.TabPageComparison.Controls.Add(Me.grdDBObjects)
        Me.TabPageComparison.Location = New System.Drawing.Point(4, 25)
        Me.TabPageComparison.Name = "TabPageComparison"
        Me.TabPageComparison.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPageComparison.Size = New System.Drawing.Size(1014, 454)
        Me.TabPageComparison.TabIndex = 0
        Me.TabPageComparison.Text = "Comparison Results"
        Me.TabPageComparison.UseVisualStyleBackColor = True
        '
        'TabPageFilters
        '
        Me.TabPageFilters.Controls.Add(Me.gbxColumnFilter)
        Me.TabPageFilters.Controls.Add(Me.GroupBox3)
        Me.TabPageFilters.Controls.Add(Me.GroupBox2)
        Me.TabPageFilters.Location = New System.Drawing.Point(4, 25)
        Me.TabPageFilters.Name = "TabPageFilters"
        Me.TabPageFilters.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPageFilters.Size = New System.Drawing.Size(1014, 454)
        Me.TabPageFilters.TabIndex = 2
        Me.TabPageFilters.Text = "Filters"
        Me.TabPageFilters.UseVisualStyleBackColor = True
        '
        'gbxColumnFilter
        '
        Me.gbxColumnFilter.Controls.Add(Me.chkActualTextLength)
        Me.gbxColumnFilter.Controls.Add(Me.chkFieldIsIdentity)
        Me.gbxColumnFilter.Controls.Add(Me.chkActualText)
        Me.gbxColumnFilter.Controls.Add(Me.chkFieldDescription)
        Me.gbxColumnFilter.Controls.Add(Me.chkRecordCount)
        Me.gbxColumnFilter.Controls.Add(Me.chkFieldName)
        Me.gbxColumnFilter.Controls.Add(Me.chkFieldIsNull)
        Me.gbxColumnFilter.Controls.Add(Me.chkFieldType)
        Me.gbxColumnFilter.Controls.Add(Me.chkFieldLength)
        Me.gbxColumnFilter.Controls.Add(Me.chkTableName)
        Me.gbxColumnFilter.Location = New System.Drawing.Point(600, 4)
        Me.gbxColumnFilter.Name = "gbxColumnFilter"
        Me.gbxColumnFilter.Size = New System.Drawing.Size(288, 128)
        Me.gbxColumnFilter.TabIndex = 13
        Me.gbxColumnFilter.TabStop = False
        Me.gbxColumnFilter.Text = "Column Option"
        '
        'chkActualTextLength
        '
        Me.chkActualTextLength.Enabled = False
        Me.chkActualTextLength.Location = New System.Drawing.Point(20, 80)
        Me.chkActualTextLength.Name = "chkActualTextLength"
        Me.chkActualTextLength.Size = New System.Drawing.Size(124, 16)
        Me.chkActualTextLength.TabIndex = 11
        Me.chkActualTextLength.Text = "Object Script Length"
        '
        'chkFieldIsIdentity
        '
        Me.chkFieldIsIdentity.ButtonStyle = CType(16, Infragistics.Win.UIElementButtonStyle)
        Me.chkFieldIsIdentity.Enabled = False
        Me.chkFieldIsIdentity.Location = New System.Drawing.Point(160, 100)
        Me.chkFieldIsIdentity.Name = "chkFieldIsIdentity"
        Me.chkFieldIsIdentity.Size = New System.Drawing.Size(116, 16)
        Me.chkFieldIsIdentity.TabIndex = 10
        Me.chkFieldIsIdentity.Text = "Is Identity"
        '
        'chkActualText
        '
        Me.chkActualText.Enabled = False
        Me.chkActualText.Location = New System.Drawing.Point(20, 60)
        Me.chkActualText.Name = "chkActualText"
        Me.chkActualText.Size = New System.Drawing.Size(124, 16)
        Me.chkActualText.TabIndex = 9
        Me.chkActualText.Text = "Object Script"
        '
        'chkFieldDescription
        '
        Me.chkFieldDescription.ButtonStyle = CType(16, Infragistics.Win.UIElementButtonStyle)
        Me.chkFieldDescription.Enabled = False
        Me.chkFieldDescription.Location = New System.Drawing.Point(160, 20)
        Me.chkFieldDescription.Name = "chkFieldDescription"
        Me.chkFieldDescription.Size = New System.Drawing.Size(116, 16)
        Me.chkFieldDescription.TabIndex = 8
        Me.chkFieldDescription.Text = "Field Description"
        '
        'chkRecordCount
        '
        Me.chkRecordCount.Enabled = False
        Me.chkRecordCount.Location = New System.Drawing.Point(20, 40)
        Me.chkRecordCount.Name = "chkRecordCount"
        Me.chkRecordCount.Size = New System.Drawing.Size(124, 16)
        Me.chkRecordCount.TabIndex = 7
        Me.chkRecordCount.Text = "Record Count"
        '
        'chkFieldName
        '
        Me.chkFieldName.Enabled = False
        Me.chkFieldName.Location = New System.Drawing.Point(20, 100)
        Me.chkFieldName.Name = "chkFieldName"
        Me.chkFieldName.Size = New System.Drawing.Size(124, 16)
        Me.chkFieldName.TabIndex = 6
        Me.chkFieldName.Text = "Field Name"
        '
        'chkFieldIsNull
        '
        Me.chkFieldIsNull.Enabled = False
        Me.chkFieldIsNull.Location = New System.Drawing.Point(160, 80)
        Me.chkFieldIsNull.Name = "chkFieldIsNull"
        Me.chkFieldIsNull.Size = New System.Drawing.Size(116, 16)
        Me.chkFieldIsNull.TabIndex = 1
        Me.chkFieldIsNull.Text = "Is Null"
        '
        'chkFieldType
        '
        Me.chkFieldType.ButtonStyle = CType(16, Infragistics.Win.UIElementButtonStyle)
        Me.chkFieldType.Enabled = False
        Me.chkFieldType.Location = New System.Drawing.Point(160, 40)
        Me.chkFieldType.Name = "chkFieldType"
        Me.chkFieldType.Size = New System.Drawing.Size(116, 16)
        Me.chkFieldType.TabIndex = 3
        Me.chkFieldType.Text = "Field Type"
        '
        'chkFieldLength
        '
        Me.chkFieldLength.ButtonStyle = CType(16, Infragistics.Win.UIElementButtonStyle)
        Me.chkFieldLength.Enabled = False
        Me.chkFieldLength.Location = New System.Drawing.Point(160, 60)
        Me.chkFieldLength.Name = "chkFieldLength"
        Me.chkFieldLength.Size = New System.Drawing.Size(116, 16)
        Me.chkFieldLength.TabIndex = 2
        Me.chkFieldLength.Text = "Field Length"
        '
        'chkTableName
        '
        Me.chkTableName.Location = New System.Drawing.Point(12, 20)
        Me.chkTableName.Name = "chkTableName"
        Me.chkTableName.Size = New System.Drawing.Size(124, 16)
        Me.chkTableName.TabIndex = 0
        Me.chkTableName.Text = "Object Name"
        '
        'GroupBox3
        '
        Me.GroupBox3.Controls.Add(Me.optFilterActualTextLength)
        Me.GroupBox3.Controls.Add(Me.optFilterMismatchIsIdentity)
        Me.GroupBox3.Controls.Add(Me.optFilterMismatchFieldDescription)
        Me.GroupBox3.Controls.Add(Me.optFilterMismatchRecordCount)
        Me.GroupBox3.Controls.Add(Me.optFilterActualText)
        Me.GroupBox3.Controls.Add(Me.optFilterMissingTables)
        Me.GroupBox3.Controls.Add(Me.optFilterMismatchDataType)
        Me.GroupBox3.Controls.Add(Me.optFilterMissingTablesTarget)
        Me.GroupBox3.Controls.Add(Me.optFilterMismatchIsNull)
        Me.GroupBox3.Controls.Add(Me.optNoFilter)
        Me.GroupBox3.Controls.Add(Me.optFilterMismatchLength)
        Me.GroupBox3.Controls.Add(Me.optFilterMissingTablesSource)
        Me.GroupBox3.Controls.Add(Me.optFilterNotMatched)
        Me.GroupBox3.Controls.Add(Me.optFilterFullMatched)
        Me.GroupBox3.Controls.Add(Me.Label1)
        Me.GroupBox3.Controls.Add(Me.Label2)
        Me.GroupBox3.Controls.Add(Me.Label3)
        Me.GroupBox3.Location = New System.Drawing.Point(180, 4)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(412, 208)
        Me.GroupBox3.TabIndex = 7
        Me.GroupBox3.TabStop = False
        Me.GroupBox3.Text = "Filters"
        '
        'optFilterActualTextLength
        '
        Me.optFilterActualTextLength.AutoSize = True
        Me.optFilterActualTextLength.Enabled = False
        Me.optFilterActualTextLength.Location = New System.Drawing.Point(232, 72)
        Me.optFilterActualTextLength.Name = "optFilterActualTextLength"
        Me.optFilterActualTextLength.Size = New System.Drawing.Size(136, 17)
        Me.optFilterActualTextLength.TabIndex = 20
        Me.optFilterActualTextLength.Text = "Mismatch Script Length"
        Me.optFilterActualTextLength.UseVisualStyleBackColor = True
        '
        'optFilterMismatchIsIdentity
        '
        Me.optFilterMismatchIsIdentity.AutoSize = True
        Me.optFilterMismatchIsIdentity.Enabled = False
        Me.optFilterMismatchIsIdentity.Location = New System.Drawing.Point(232, 172)
        Me.optFilterMismatchIsIdentity.Name = "optFilterMismatchIsIdentity"
        Me.optFilterMismatchIsIdentity.Size = New System.Drawing.Size(118, 17)
        Me.optFilterMismatchIsIdentity.TabIndex = 19
        Me.optFilterMismatchIsIdentity.Text = "Mismatch Is Identity"
        Me.optFilterMismatchIsIdentity.UseVisualStyleBackColor = True
        '
        'optFilterMismatchFieldDescription
        '
        Me.optFilterMismatchFieldDescription.AutoSize = True
        Me.optFilterMismatchFieldDescription.Enabled = False
        Me.optFilterMismatchFieldDescription.Location = New System.Drawing.Point(232, 92)
        Me.optFilterMismatchFieldDescription.Name = "optFilterMismatchFieldDescription"
        Me.optFilterMismatchFieldDescription.Size = New System.Drawing.Size(151, 17)
        Me.optFilterMismatchFieldDescription.TabIndex = 8
        Me.optFilterMismatchFieldDescription.Text = "Mismatch Field Description"
        Me.optFilterMismatchFieldDescription.UseVisualStyleBackColor = True
        '
        'optFilterMismatchRecordCount
        '
        Me.optFilterMismatchRecordCount.AutoSize = True
        Me.optFilterMismatchRecordCount.Enabled = False
        Me.optFilterMismatchRecordCount.Location = New System.Drawing.Point(232, 32)
        Me.optFilterMismatchRecordCount.Name = "optFilterMismatchRecordCount"
        Me.optFilterMismatchRecordCount.Size = New System.Drawing.Size(139, 17)
        Me.optFilterMismatchRecordCount.TabIndex = 7
        Me.optFilterMismatchRecordCount.Text = "Mismatch Record Count"
        Me.optFilterMismatchRecordCount.UseVisualStyleBackColor = True
        '
        'optFilterActualText
        '
        Me.optFilterActualText.AutoSize = True
        Me.optFilterActualText.Enabled = False
        Me.optFilterActualText.Location = New System.Drawing.Point(232, 52)
        Me.optFilterActualText.Name = "optFilterActualText"
        Me.optFilterActualText.Size = New System.Drawing.Size(100, 17)
        Me.optFilterActualText.TabIndex = 6
        Me.optFilterActualText.Text = "Mismatch Script"
        Me.optFilterActualText.UseVisualStyleBackColor = True
        '
        'optFilterMissingTables
        '
        Me.optFilterMissingTables.AutoSize = True
        Me.optFilterMissingTables.Location = New System.Drawing.Point(16, 116)
        Me.optFilterMissingTables.Name = "optFilterMissingTables"
        Me.optFilterMissingTables.Size = New System.Drawing.Size(135, 17)
        Me.optFilterMissingTables.TabIndex = 6
        Me.optFilterMissingTables.Text = "Missing Tables/Column"
        Me.optFilterMissingTables.UseVisualStyleBackColor = True
        '
        'optFilterMismatchDataType
        '
        Me.optFilterMismatchDataType.AutoSize = True
        Me.optFilterMismatchDataType.Enabled = False
        Me.optFilterMismatchDataType.Location = New System.Drawing.Point(232, 112)
        Me.optFilterMismatchDataType.Name = "optFilterMismatchDataType"
        Me.optFilterMismatchDataType.Size = New System.Drawing.Size(120, 17)
        Me.optFilterMismatchDataType.TabIndex = 3
        Me.optFilterMismatchDataType.Text = "Mismatch DataType"
        Me.optFilterMismatchDataType.UseVisualStyleBackColor = True
        '
        'optFilterMissingTablesTarget
        '
        Me.optFilterMissingTablesTarget.AutoSize = True
        Me.optFilterMissingTablesTarget.Location = New System.Drawing.Point(16, 168)
        Me.optFilterMissingTablesTarget.Name = "optFilterMissingTablesTarget"
        Me.optFilterMissingTablesTarget.Size = New System.Drawing.Size(180, 17)
        Me.optFilterMissingTablesTarget.TabIndex = 8
        Me.optFilterMissingTablesTarget.Text = "Missing Tables/Column in Target"
        Me.optFilterMissingTablesTarget.UseVisualStyleBackColor = True
        '
        'optFilterMismatchIsNull
        '
        Me.optFilterMismatchIsNull.AutoSize = True
        Me.optFilterMismatchIsNull.Enabled = False
        Me.optFilterMismatchIsNull.Location = New System.Drawing.Point(232, 152)
        Me.optFilterMismatchIsNull.Name = "optFilterMismatchIsNull"
        Me.optFilterMismatchIsNull.Size = New System.Drawing.Size(99, 17)
        Me.optFilterMismatchIsNull.TabIndex = 5
        Me.optFilterMismatchIsNull.Text = "Mismatch IsNull"
        Me.optFilterMismatchIsNull.UseVisualStyleBackColor = True
        '
        'optNoFilter
        '
        Me.optNoFilter.AutoSize = True
        Me.optNoFilter.Location = New System.Drawing.Point(16, 24)
        Me.optNoFilter.Name = "optNoFilter"
        Me.optNoFilter.Size = New System.Drawing.Size(36, 17)
        Me.optNoFilter.TabIndex = 1
        Me.optNoFilter.Text = "All"
        Me.optNoFilter.UseVisualStyleBackColor = True
        '
        'optFilterMismatchLength
        '
        Me.optFilterMismatchLength.AutoSize = True
        Me.optFilterMismatchLength.Enabled = False
        Me.optFilterMismatchLength.Location = New System.Drawing.Point(232, 132)
        Me.optFilterMismatchLength.Name = "optFilterMismatchLength"
        Me.optFilterMismatchLength.Size = New System.Drawing.Size(106, 17)
        Me.optFilterMismatchLength.TabIndex = 4
        Me.optFilterMismatchLength.Text = "Mismatch Length"
        Me.optFilterMismatchLength.UseVisualStyleBackColor = True
        '
        'optFilterMissingTablesSource
        '
        Me.optFilterMissingTablesSource.AutoSize = True
        Me.optFilterMissingTablesSource.Location = New System.Drawing.Point(16, 142)
        Me.optFilterMissingTablesSource.Name = "optFilterMissingTablesSource"
        Me.optFilterMissingTablesSource.Size = New System.Drawing.Size(183, 17)
        Me.optFilterMissingTablesSource.TabIndex = 7
        Me.optFilterMissingTablesSource.Text = "Missing Tables/Column in Source"
        Me.optFilterMissingTablesSource.UseVisualStyleBackColor = True
        '
        'optFilterNotMatched
        '
        Me.optFilterNotMatched.AutoSize = True
        Me.optFilterNotMatched.Checked = True
        Me.optFilterNotMatched.Location = New System.Drawing.Point(16, 80)
        Me.optFilterNotMatched.Name = "optFilterNotMatched"
        Me.optFilterNotMatched.Size = New System.Drawing.Size(87, 17)
        Me.optFilterNotMatched.TabIndex = 9
        Me.optFilterNotMatched.TabStop = True
        Me.optFilterNotMatched.Text = "Not Matched"
        Me.optFilterNotMatched.UseVisualStyleBackColor = True
        '
        'optFilterFullMatched
        '
        Me.optFilterFullMatched.AutoSize = True
        Me.optFilterFullMatched.Location = New System.Drawing.Point(16, 52)
        Me.optFilterFullMatched.Name = "optFilterFullMatched"
        Me.optFilterFullMatched.Size = New System.Drawing.Size(86, 17)
        Me.optFilterFullMatched.TabIndex = 2
        Me.optFilterFullMatched.Text = "Full Matched"
        Me.optFilterFullMatched.UseVisualStyleBackColor = True
        '
        'Label1
        '
        Me.Label1.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Label1.Location = New System.Drawing.Point(8, 20)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(204, 84)
        Me.Label1.TabIndex = 16
        '
        'Label2
        '
        Me.Label2.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Label2.Location = New System.Drawing.Point(8, 112)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(204, 84)
        Me.Label2.TabIndex = 17
        '
        'Label3
        '
        Me.Label3.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Label3.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label3.Location = New System.Drawing.Point(220, 20)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(180, 176)
        Me.Label3.TabIndex = 18
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.chkSystemTables)
        Me.GroupBox2.Controls.Add(Me.chkViews)
        Me.GroupBox2.Controls.Add(Me.chkTriggers)
        Me.GroupBox2.Controls.Add(Me.chkFunctions)
        Me.GroupBox2.Controls.Add(Me.chkConstraints)
        Me.GroupBox2.Controls.Add(Me.chkStoredProcedures)
        Me.GroupBox2.Controls.Add(Me.chkTables)
        Me.GroupBox2.Location = New System.Drawing.Point(4, 4)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(168, 208)
        Me.GroupBox2.TabIndex = 6
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Objects Types"
        '
        'chkSystemTables
        '
        Me.chkSystemTables.Location = New System.Drawing.Point(12, 48)
        Me.chkSystemTables.Name = "chkSystemTables"
        Me.chkSystemTables.Size = New System.Drawing.Size(116, 16)
        Me.chkSystemTables.TabIndex = 6
        Me.chkSystemTables.Text = "System Tables"
        '
        'chkViews
        '
        Me.chkViews.Location = New System.Drawing.Point(12, 76)
        Me.chkViews.Name = "chkViews"
        Me.chkViews.Size = New System.Drawing.Size(116, 16)
        Me.chkViews.TabIndex = 1
        Me.chkViews.Text = "Views"
        '
        'chkTriggers
        '
        Me.chkTriggers.ButtonStyle = CType(16, Infragistics.Win.UIElementButtonStyle)
        Me.chkTriggers.Location = New System.Drawing.Point(12, 180)
        Me.chkTriggers.Name = "chkTriggers"
        Me.chkTriggers.Size = New System.Drawing.Size(116, 16)
        Me.chkTriggers.TabIndex = 5
        Me.chkTriggers.Text = "Triggers"
        '
        'chkFunctions
        '
        Me.chkFunctions.ButtonStyle = CType(16, Infragistics.Win.UIElementButtonStyle)
        Me.chkFunctions.Location = New System.Drawing.Point(12, 154)
        Me.chkFunctions.Name = "chkFunctions"
        Me.chkFunctions.Size = New System.Drawing.Size(116, 16)
        Me.chkFunctions.TabIndex = 4
        Me.chkFunctions.Text = "Functions"
        '
        'chkConstraints
        '
        Me.chkConstraints.ButtonStyle = CType(16, Infragistics.Win.UIElementButtonStyle)
        Me.chkConstraints.Location = New System.Drawing.Point(12, 128)
        Me.chkConstraints.Name = "chkConstraints"
        Me.chkConstraints.Size = New System.Drawing.Size(116, 16)
        Me.chkConstraints.TabIndex = 3
        Me.chkConstraints.Text = "Constraints"
        '
        'chkStoredProcedures
        '
        Me.chkStoredProcedures.ButtonStyle = CType(16, Infragistics.Win.UIElementButtonStyle)
        Me.chkStoredProcedures.Location = New System.Drawing.Point(12, 102)
        Me.chkStoredProcedures.Name = "chkStoredProcedures"
        Me.chkStoredProcedures.Size = New System.Drawing.Size(116, 16)
        Me.chkStoredProcedures.TabIndex = 2
        Me.chkStoredProcedures.Text = "Stored Procedures"
        '
        'chkTables
        '
        Me.chkTables.Location = New System.Drawing.Point(12, 24)
        Me.chkTables.Name = "chkTables"
        Me.chkTables.Size = New System.Drawing.Size(116, 16)
        Me.chkTables.TabIndex = 0
        Me.chkTables.Text = "Tables"
        '
        'TabPageSetting
        '
        Me.TabPageSetting.Controls.Add(Me.GroupBox1)
        Me.TabPageSetting.Controls.Add(Me.ddTarget)
        Me.TabPageSetting.Controls.Add(Me.ddSource)
        Me.TabPageSetting.Controls.Add(Me.btnGetDbObjects)
        Me.TabPageSetting.Controls.Add(Me.grdSelectedObjects)
        Me.TabPageSetting.Location = New System.Drawing.Point(4, 25)
        Me.TabPageSetting.Name = "TabPageSetting"
        Me.TabPageSetting.Size = New System.Drawing.Size(1014, 454)
        Me.TabPageSetting.TabIndex = 3
        Me.TabPageSetting.Text = "Settings"
        Me.TabPageSetting.UseVisualStyleBackColor = True
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.lblActualTextComparisonStart)
        Me.GroupBox1.Controls.Add(Me.lblActualTextComparisonLength)
        Me.GroupBox1.Controls.Add(Me.txtActualTextComparisonStart)
        Me.GroupBox1.Controls.Add(Me.txtActualTextComparisonLength)
        Me.GroupBox1.Location = New System.Drawing.Point(8, 8)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(396, 48)
        Me.GroupBox1.TabIndex = 17
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Script Comparison Range"
        '
        'lblActualTextComparisonStart
        '
        Me.lblActualTextComparisonStart.AutoSize = True
        Me.lblActualTextComparisonStart.Location = New System.Drawing.Point(8, 24)
        Me.lblActualTextComparisonStart.Name = "lblActualTextComparisonStart"
        Me.lblActualTextComparisonStart.Size = New System.Drawing.Size(62, 13)
        Me.lblActualTextComparisonStart.TabIndex = 14
        Me.lblActualTextComparisonStart.Text = "Script Start:"
        '
        'lblActualTextComparisonLength
        '
        Me.lblActualTextComparisonLength.AutoSize = True
        Me.lblActualTextComparisonLength.Location = New System.Drawing.Point(200, 24)
        Me.lblActualTextComparisonLength.Name = "lblActualTextComparisonLength"
        Me.lblActualTextComparisonLength.Size = New System.Drawing.Size(73, 13)
        Me.lblActualTextComparisonLength.TabIndex = 16
        Me.lblActualTextComparisonLength.Text = "Script Length:"
        '
        'txtActualTextComparisonStart
        '
        Me.txtActualTextComparisonStart.Location = New System.Drawing.Point(72, 20)
        Me.txtActualTextComparisonStart.Name = "txtActualTextComparisonStart"
        Me.txtActualTextComparisonStart.Size = New System.Drawing.Size(112, 20)
        Me.txtActualTextComparisonStart.TabIndex = 13
        Me.txtActualTextComparisonStart.Text = "0"
        '
        'txtActualTextComparisonLength
        '
        Me.txtActualTextComparisonLength.Location = New System.Drawing.Point(276, 20)
        Me.txtActualTextComparisonLength.Name = "txtActualTextComparisonLength"
        Me.txtActualTextComparisonLength.Size = New System.Drawing.Size(112, 20)
        Me.txtActualTextComparisonLength.TabIndex = 15
        Me.txtActualTextComparisonLength.Text = "500"
        '
        'ddTarget
        '
        Me.ddTarget.DisplayMember = ""
        Me.ddTarget.Location = New System.Drawing.Point(896, 16)
        Me.ddTarget.Name = "ddTarget"
        Me.ddTarget.Size = New System.Drawing.Size(100, 60)
        Me.ddTarget.TabIndex = 12
        Me.ddTarget.Text = "UltraDropDown2"
        Me.ddTarget.ValueMember = ""
        Me.ddTarget.Visible = False
        '
        'ddSource
        '
        Me.ddSource.DisplayMember = ""
        Me.ddSource.Location = New System.Drawing.Point(788, 16)
        Me.ddSource.Name = "ddSource"
        Me.ddSource.Size = New System.Drawing.Size(100, 60)
        Me.ddSource.TabIndex = 11
        Me.ddSource.Text = "UltraDropDown1"
        Me.ddSource.ValueMember = ""
        Me.ddSource.Visible = False
        '
        'btnGetDbObjects
        '
        Me.btnGetDbObjects.Location = New System.Drawing.Point(688, 40)
        Me.btnGetDbObjects.Name = "btnGetDbObjects"
        Me.btnGetDbObjects.Size = New System.Drawing.Size(80, 24)
        Me.btnGetDbObjects.TabIndex = 10
        Me.btnGetDbObjects.Text = "Get Objects"
        Me.btnGetDbObjects.UseVisualStyleBackColor = True
        Me.btnGetDbObjects.Visible = False
        '
        'grdSelectedObjects
        '
        Me.grdSelectedObjects.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.grdSelectedObjects.DisplayLayout.BorderStyle = CType(9, Infragistics.Win.UIElementBorderStyle)
        Me.grdSelectedObjects.DisplayLayout.BorderStyleCaption = CType(9, Infragistics.Win.UIElementBorderStyle)
        Me.grdSelectedObjects.Location = New System.Drawing.Point(692, 84)
        Me.grdSelectedObjects.Name = "grdSelectedObjects"
        Me.grdSelectedObjects.Size = New System.Drawing.Size(308, 200)
        Me.grdSelectedObjects.TabIndex = 5
        Me.grdSelectedObjects.Text = "DB Objects"
        Me.grdSelectedObjects.Visible = False
        '
        'TabPageScript
        '
        Me.TabPageScript.Controls.Add(Me.txtScriptPostfix)
        Me.TabPageScript.Controls.Add(Me.lblScriptPostfix)
        Me.TabPageScript.Controls.Add(Me.txtScriptPrefix)
        Me.TabPageScript.Controls.Add(Me.lblScriptPrefix)
        Me.TabPageScript.Controls.Add(Me.txtEmbedLine)
        Me.TabPageScript.Controls.Add(Me.lblEmbedLine)
        Me.TabPageScript.Controls.Add(Me.chkSeparateScriptEachColumn)
        Me.TabPageScript.Controls.Add(Me.chkVerifyBeforeCreatingObject)
        Me.TabPageScript.Controls.Add(Me.btnGenerateScript)
        Me.TabPageScript.Controls.Add(Me.txtScript)
        Me.TabPageScript.Location = New System.Drawing.Point(4, 25)
        Me.TabPageScript.Name = "TabPageScript"
        Me.TabPageScript.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPageScript.Size = New System.Drawing.Size(1014, 454)
        Me.TabPageScript.TabIndex = 4
        Me.TabPageScript.Text = "Script"
        Me.TabPageScript.UseVisualStyleBackColor = True
        '
        'txtEmbedLine
        '
        Me.txtEmbedLine.Location = New System.Drawing.Point(194, 35)
        Me.txtEmbedLine.Name = "txtEmbedLine"
        Me.txtEmbedLine.Size = New System.Drawing.Size(100, 20)
        Me.txtEmbedLine.TabIndex = 31
        '
        'lblEmbedLine
        '
        Me.lblEmbedLine.AutoSize = True
        Me.lblEmbedLine.Location = New System.Drawing.Point(9, 39)
        Me.lblEmbedLine.Name = "lblEmbedLine"
        Me.lblEmbedLine.Size = New System.Drawing.Size(179, 13)
        Me.lblEmbedLine.TabIndex = 30
        Me.lblEmbedLine.Text = "Embed this line between every script"
        '
        'chkSeparateScriptEachColumn
        '
        Me.chkSeparateScriptEachColumn.AutoSize = True
        Me.chkSeparateScriptEachColumn.Location = New System.Drawing.Point(276, 12)
        Me.chkSeparateScriptEachColumn.Name = "chkSeparateScriptEachColumn"
        Me.chkSeparateScriptEachColumn.Size = New System.Drawing.Size(195, 17)
        Me.chkSeparateScriptEachColumn.TabIndex = 29
        Me.chkSeparateScriptEachColumn.Text = "Seperate script line for each column"
        Me.chkSeparateScriptEachColumn.UseVisualStyleBackColor = True
        '
        'chkVerifyBeforeCreatingObject
        '
        Me.chkVerifyBeforeCreatingObject.AutoSize = True
        Me.chkVerifyBeforeCreatingObject.Location = New System.Drawing.Point(108, 12)
        Me.chkVerifyBeforeCreatingObject.Name = "chkVerifyBeforeCreatingObject"
        Me.chkVerifyBeforeCreatingObject.Size = New System.Drawing.Size(158, 17)
        Me.chkVerifyBeforeCreatingObject.TabIndex = 28
        Me.chkVerifyBeforeCreatingObject.Text = "Verify before creating object"
        Me.chkVerifyBeforeCreatingObject.UseVisualStyleBackColor = True
        '
        'btnGenerateScript
        '
        Me.btnGenerateScript.Location = New System.Drawing.Point(8, 8)
        Me.btnGenerateScript.Name = "btnGenerateScript"
        Me.btnGenerateScript.Size = New System.Drawing.Size(92, 24)
        Me.btnGenerateScript.TabIndex = 27
        Me.btnGenerateScript.Text = "Generate Script"
        Me.ToolTip1.SetToolTip(Me.btnGenerateScript, "Generates script for target database based on source database")
        Me.btnGenerateScript.UseVisualStyleBackColor = True
        '
        'txtScript
        '
        Me.txtScript.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.txtScript.Location = New System.Drawing.Point(8, 66)
        Me.txtScript.Multiline = True
        Me.txtScript.Name = "txtScript"
        Me.txtScript.ScrollBars = System.Windows.Forms.ScrollBars.Both
        Me.txtScript.Size = New System.Drawing.Size(1000, 382)
        Me.txtScript.TabIndex = 26
        '
        'btnLoadComparison
        '
        Me.btnLoadComparison.Location = New System.Drawing.Point(940, 8)
        Me.btnLoadComparison.Name = "btnLoadComparison"
        Me.btnLoadComparison.Size = New System.Drawing.Size(80, 24)
        Me.btnLoadComparison.TabIndex = 24
        Me.btnLoadComparison.Text = "Load Results"
        Me.btnLoadComparison.UseVisualStyleBackColor = True
        '
        'btnSaveComparison
        '
        Me.btnSaveComparison.Location = New System.Drawing.Point(940, 36)
        Me.btnSaveComparison.Name = "btnSaveComparison"
        Me.btnSaveComparison.Size = New System.Drawing.Size(80, 24)
        Me.btnSaveComparison.TabIndex = 23
        Me.btnSaveComparison.Text = "&Save Results"
        Me.btnSaveComparison.UseVisualStyleBackColor = True
        '
        'btnExport
        '
        Me.btnExport.Location = New System.Drawing.Point(844, 8)
        Me.btnExport.Name = "btnExport"
        Me.btnExport.Size = New System.Drawing.Size(88, 24)
        Me.btnExport.TabIndex = 0
        Me.btnExport.Text = "Export to Excel"
        Me.btnExport.UseVisualStyleBackColor = True
        '
        'lblSQLServerName2
        '
        Me.lblSQLServerName2.AutoSize = True
        Me.lblSQLServerName2.Location = New System.Drawing.Point(8, 20)
        Me.lblSQLServerName2.Name = "lblSQLServerName2"
        Me.lblSQLServerName2.Size = New System.Drawing.Size(96, 13)
        Me.lblSQLServerName2.TabIndex = 0
        Me.lblSQLServerName2.Text = "SQL Server Name:"
        '
        'txtPassword2
        '
        Me.txtPassword2.Location = New System.Drawing.Point(272, 40)
        Me.txtPassword2.Name = "txtPassword2"
        Me.txtPassword2.PasswordChar = Global.Microsoft.VisualBasic.ChrW(43)
        Me.txtPassword2.Size = New System.Drawing.Size(100, 20)
        Me.txtPassword2.TabIndex = 5
        '
        'lblPassword2
        '
        Me.lblPassword2.AutoSize = True
        Me.lblPassword2.Location = New System.Drawing.Point(212, 44)
        Me.lblPassword2.Name = "lblPassword2"
        Me.lblPassword2.Size = New System.Drawing.Size(56, 13)
        Me.lblPassword2.TabIndex = 4
        Me.lblPassword2.Text = "Password:"
        '
        'txtUserName2
        '
        Me.txtUserName2.Location = New System.Drawing.Point(108, 40)
        Me.txtUserName2.Name = "txtUserName2"
        Me.txtUserName2.Size = New System.Drawing.Size(100, 20)
        Me.txtUserName2.TabIndex = 3
        '
        'lblUserName2
        '
        Me.lblUserName2.AutoSize = True
        Me.lblUserName2.Location = New System.Drawing.Point(8, 44)
        Me.lblUserName2.Name = "lblUserName2"
        Me.lblUserName2.Size = New System.Drawing.Size(63, 13)
        Me.lblUserName2.TabIndex = 2
        Me.lblUserName2.Text = "User Name:"
        '
        'gbxSource
        '
        Me.gbxSource.Controls.Add(Me.btnConnectionManager)
        Me.gbxSource.Controls.Add(Me.cboDatabaseName1)
        Me.gbxSource.Controls.Add(Me.cboSQLServerName1)
        Me.gbxSource.Controls.Add(Me.lblSQLServerName1)
        Me.gbxSource.Controls.Add(Me.lblDatabaseName1)
        Me.gbxSource.Controls.Add(Me.txtPassword1)
        Me.gbxSource.Controls.Add(Me.lblPassword1)
        Me.gbxSource.Controls.Add(Me.txtUserName1)
        Me.gbxSource.Controls.Add(Me.lblUserName1)
        Me.gbxSource.Location = New System.Drawing.Point(4, 4)
        Me.gbxSource.Name = "gbxSource"
        Me.gbxSource.Size = New System.Drawing.Size(380, 92)
        Me.gbxSource.TabIndex = 1
        Me.gbxSource.TabStop = False
        Me.gbxSource.Text = "Source DB"
        '
        'btnConnectionManager
        '
        Me.btnConnectionManager.Location = New System.Drawing.Point(332, 16)
        Me.btnConnectionManager.Name = "btnConnectionManager"
        Me.btnConnectionManager.Size = New System.Drawing.Size(36, 24)
        Me.btnConnectionManager.TabIndex = 8
        Me.btnConnectionManager.Text = "..."
        Me.btnConnectionManager.UseVisualStyleBackColor = True
        '
        'cboDatabaseName1
        '
        Me.cboDatabaseName1.CharacterCasing = System.Windows.Forms.CharacterCasing.Normal
        Me.cboDatabaseName1.DisplayMember = ""
        Me.cboDatabaseName1.Location = New System.Drawing.Point(108, 64)
        Me.cboDatabaseName1.Name = "cboDatabaseName1"
        Me.cboDatabaseName1.Size = New System.Drawing.Size(264, 22)
        Me.cboDatabaseName1.TabIndex = 7
        Me.cboDatabaseName1.ValueMember = ""
        '
        'cboSQLServerName1
        '
        Me.cboSQLServerName1.CharacterCasing = System.Windows.Forms.CharacterCasing.Normal
        Me.cboSQLServerName1.DisplayMember = ""
        Me.cboSQLServerName1.Location = New System.Drawing.Point(108, 16)
        Me.cboSQLServerName1.Name = "cboSQLServerName1"
        Me.cboSQLServerName1.Size = New System.Drawing.Size(212, 22)
        Me.cboSQLServerName1.TabIndex = 1
        Me.cboSQLServerName1.ValueMember = ""
        '
        'gbxTarget
        '
        Me.gbxTarget.Controls.Add(Me.cboDatabaseName2)
        Me.gbxTarget.Controls.Add(Me.cboSQLServerName2)
        Me.gbxTarget.Controls.Add(Me.lblSQLServerName2)
        Me.gbxTarget.Controls.Add(Me.txtPassword2)
        Me.gbxTarget.Controls.Add(Me.lblPassword2)
        Me.gbxTarget.Controls.Add(Me.txtUserName2)
        Me.gbxTarget.Controls.Add(Me.lblUserName2)
        Me.gbxTarget.Controls.Add(Me.lblDatabaseName2)
        Me.gbxTarget.Location = New System.Drawing.Point(392, 4)
        Me.gbxTarget.Name = "gbxTarget"
        Me.gbxTarget.Size = New System.Drawing.Size(380, 92)
        Me.gbxTarget.TabIndex = 2
        Me.gbxTarget.TabStop = False
        Me.gbxTarget.Text = "Target DB"
        '
        'cboDatabaseName2
        '
        Me.cboDatabaseName2.CharacterCasing = System.Windows.Forms.CharacterCasing.Normal
        Me.cboDatabaseName2.DisplayMember = ""
        Me.cboDatabaseName2.Location = New System.Drawing.Point(108, 64)
        Me.cboDatabaseName2.Name = "cboDatabaseName2"
        Me.cboDatabaseName2.Size = New System.Drawing.Size(264, 22)
        Me.cboDatabaseName2.TabIndex = 7
        Me.cboDatabaseName2.ValueMember = ""
        '
        'cboSQLServerName2
        '
        Me.cboSQLServerName2.CharacterCasing = System.Windows.Forms.CharacterCasing.Normal
        Me.cboSQLServerName2.DisplayMember = ""
        Me.cboSQLServerName2.Location = New System.Drawing.Point(108, 16)
        Me.cboSQLServerName2.Name = "cboSQLServerName2"
        Me.cboSQLServerName2.Size = New System.Drawing.Size(264, 22)
        Me.cboSQLServerName2.TabIndex = 1
        Me.cboSQLServerName2.ValueMember = ""
        '
        'cboDB1
        '
        Me.cboDB1.DisplayStyle = Infragistics.Win.EmbeddableElementDisplayStyle.Office2003
        Me.cboDB1.Location = New System.Drawing.Point(848, 68)
        Me.cboDB1.Name = "cboDB1"
        Me.cboDB1.Size = New System.Drawing.Size(144, 21)
        Me.cboDB1.TabIndex = 15
        Me.cboDB1.Visible = False
        '
        'cboDB2
        '
        Me.cboDB2.DisplayStyle = Infragistics.Win.EmbeddableElementDisplayStyle.Office2003
        Me.cboDB2.Location = New System.Drawing.Point(848, 92)
        Me.cboDB2.Name = "cboDB2"
        Me.cboDB2.Size = New System.Drawing.Size(144, 21)
        Me.cboDB2.TabIndex = 18
        Me.cboDB2.Visible = False
        '
        'lblSourceDB
        '
        Me.lblSourceDB.Location = New System.Drawing.Point(784, 72)
        Me.lblSourceDB.Name = "lblSourceDB"
        Me.lblSourceDB.Size = New System.Drawing.Size(64, 16)
        Me.lblSourceDB.TabIndex = 20
        Me.lblSourceDB.Text = "Source DB:"
        Me.lblSourceDB.Visible = False
        '
        'lblTargetDB
        '
        Me.lblTargetDB.Location = New System.Drawing.Point(788, 96)
        Me.lblTargetDB.Name = "lblTargetDB"
        Me.lblTargetDB.Size = New System.Drawing.Size(60, 16)
        Me.lblTargetDB.TabIndex = 21
        Me.lblTargetDB.Text = "Target DB:"
        Me.lblTargetDB.Visible = False
        '
        'btnCompare
        '
        Me.btnCompare.Location = New System.Drawing.Point(780, 8)
        Me.btnCompare.Name = "btnCompare"
        Me.btnCompare.Size = New System.Drawing.Size(60, 24)
        Me.btnCompare.TabIndex = 22
        Me.btnCompare.Text = "&Compare"
        Me.btnCompare.UseVisualStyleBackColor = True
        '
        'StatusStripPercentage
        '
        Me.StatusStripPercentage.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.StatusLabel, Me.pbrStatus, Me.tsslblPercentage})
        Me.StatusStripPercentage.Location = New System.Drawing.Point(0, 588)
        Me.StatusStripPercentage.Name = "StatusStripPercentage"
        Me.StatusStripPercentage.Size = New System.Drawing.Size(1028, 22)
        Me.StatusStripPercentage.TabIndex = 23
        Me.StatusStripPercentage.Text = "10"
        '
        'StatusLabel
        '
        Me.StatusLabel.Name = "StatusLabel"
        Me.StatusLabel.Size = New System.Drawing.Size(861, 17)
        Me.StatusLabel.Spring = True
        Me.StatusLabel.Text = "Status"
        Me.StatusLabel.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'pbrStatus
        '
        Me.pbrStatus.Name = "pbrStatus"
        Me.pbrStatus.Size = New System.Drawing.Size(100, 16)
        Me.pbrStatus.Step = 1
        Me.pbrStatus.Style = System.Windows.Forms.ProgressBarStyle.Continuous
        '
        'tsslblPercentage
        '
        Me.tsslblPercentage.AutoSize = False
        Me.tsslblPercentage.BorderSides = CType((((System.Windows.Forms.ToolStripStatusLabelBorderSides.Left Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Top) _
                    Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Right) _
                    Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Bottom), System.Windows.Forms.ToolStripStatusLabelBorderSides)
        Me.tsslblPercentage.Name = "tsslblPercentage"
        Me.tsslblPercentage.Size = New System.Drawing.Size(50, 17)
        Me.tsslblPercentage.Text = "0%"
        Me.tsslblPercentage.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblLastComparisonTime
        '
        Me.lblLastComparisonTime.Location = New System.Drawing.Point(780, 40)
        Me.lblLastComparisonTime.Name = "lblLastComparisonTime"
        Me.lblLastComparisonTime.Size = New System.Drawing.Size(236, 52)
        Me.lblLastComparisonTime.TabIndex = 24
        Me.lblLastComparisonTime.Text = "Last Comparison"
        '
        'OpenFileDialog1
        '
        Me.OpenFileDialog1.FileName = "OpenFileDialog1"
        '
        'txtScriptPrefix
        '
        Me.txtScriptPrefix.Location = New System.Drawing.Point(376, 35)
        Me.txtScriptPrefix.Name = "txtScriptPrefix"
        Me.txtScriptPrefix.Size = New System.Drawing.Size(100, 20)
        Me.txtScriptPrefix.TabIndex = 33
        '
        'lblScriptPrefix
        '
        Me.lblScriptPrefix.AutoSize = True
        Me.lblScriptPrefix.Location = New System.Drawing.Point(307, 39)
        Me.lblScriptPrefix.Name = "lblScriptPrefix"
        Me.lblScriptPrefix.Size = New System.Drawing.Size(63, 13)
        Me.lblScriptPrefix.TabIndex = 32
        Me.lblScriptPrefix.Text = "Script Prefix"
        '
        'txtScriptPostfix
        '
        Me.txtScriptPostfix.Location = New System.Drawing.Point(563, 35)
        Me.txtScriptPostfix.Name = "txtScriptPostfix"
        Me.txtScriptPostfix.Size = New System.Drawing.Size(100, 20)
        Me.txtScriptPostfix.TabIndex = 35
        '
        'lblScriptPostfix
        '
        Me.lblScriptPostfix.AutoSize = True
        Me.lblScriptPostfix.Location = New System.Drawing.Point(489, 39)
        Me.lblScriptPostfix.Name = "lblScriptPostfix"
        Me.lblScriptPostfix.Size = New System.Drawing.Size(68, 13)
        Me.lblScriptPostfix.TabIndex = 34
        Me.lblScriptPostfix.Text = "Script Postfix"
        '
        'frmDBComparison
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1028, 610)
        Me.Controls.Add(Me.StatusStripPercentage)
        Me.Controls.Add(Me.btnSaveComparison)
        Me.Controls.Add(Me.btnCompare)
        Me.Controls.Add(Me.btnLoadComparison)
        Me.Controls.Add(Me.lblTargetDB)
        Me.Controls.Add(Me.btnExport)
        Me.Controls.Add(Me.cboDB1)
        Me.Controls.Add(Me.cboDB2)
        Me.Controls.Add(Me.gbxTarget)
        Me.Controls.Add(Me.lblSourceDB)
        Me.Controls.Add(Me.gbxSource)
        Me.Controls.Add(Me.TabControl)
        Me.Controls.Add(Me.txtQuery)
        Me.Controls.Add(Me.lblLastComparisonTime)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "frmDBComparison"
        Me.Text = "DB Comparison"
        Me.WindowState = System.Windows.Forms.FormWindowState.Maximized
        CType(Me.grdDBObjects, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabControl.ResumeLayout(False)
        Me.TabPageComparison.ResumeLayout(False)
        Me.TabPageFilters.ResumeLayout(False)
        Me.gbxColumnFilter.ResumeLayout(False)
        Me.GroupBox3.ResumeLayout(False)
        Me.GroupBox3.PerformLayout()
        Me.GroupBox2.ResumeLayout(False)
        Me.TabPageSetting.ResumeLayout(False)
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        CType(Me.ddTarget, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ddSource, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.grdSelectedObjects, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabPageScript.ResumeLayout(False)
        Me.TabPageScript.PerformLayout()
        Me.gbxSource.ResumeLayout(False)
        Me.gbxSource.PerformLayout()
        CType(Me.cboDatabaseName1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cboSQLServerName1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.gbxTarget.ResumeLayout(False)
        Me.gbxTarget.PerformLayout()
        CType(Me.cboDatabaseName2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cboSQLServerName2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cboDB1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cboDB2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.StatusStripPercentage.ResumeLayout(False)
        Me.StatusStripPercentage.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

#End Region

End Class
