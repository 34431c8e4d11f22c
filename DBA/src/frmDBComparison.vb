Imports Library
<Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class frmDBComparison
    Inherits System.Windows.Forms.Form

    Private Const COLUMN_NAME_SELECTED As String = "Selected"
    Private Const COLUMN_NAME_SOURCE As String = "Source"
    Private Const COLUMN_NAME_TARGET As String = "Target"
    ' Field names of the comparison tables, as the library names them
    Private Const COLUMN_NAME_OBJECTID As String = DatabaseComparison.COLUMN_NAME_OBJECT_ID
    Private Const COLUMN_NAME_OBJECTTYPE As String = DatabaseComparison.COLUMN_NAME_OBJECT_TYPE
    Private Const COLUMN_NAME_TABLENAME As String = DatabaseComparison.COLUMN_NAME_TABLE
    Private Const COLUMN_NAME_TEXT As String = DatabaseComparison.COLUMN_NAME_ACTUAL_TEXT
    Private Const COLUMN_NAME_TEXTLENGTH As String = DatabaseComparison.COLUMN_NAME_ACTUAL_TEXT_LENGTH
    Private Const COLUMN_NAME_RECORDCOUNT As String = DatabaseComparison.COLUMN_NAME_RECORD_COUNT
    Private Const COLUMN_NAME_COLUMN_NAME As String = DatabaseComparison.COLUMN_NAME_FIELD
    Private Const COLUMN_NAME_TYPE As String = DatabaseComparison.COLUMN_NAME_FIELD_TYPE
    Private Const COLUMN_NAME_LENGTH As String = DatabaseComparison.COLUMN_NAME_FIELD_LENGTH
    Private Const COLUMN_NAME_PRECISION As String = DatabaseComparison.COLUMN_NAME_FIELD_PRECISION
    Private Const COLUMN_NAME_SCALE As String = DatabaseComparison.COLUMN_NAME_FIELD_SCALE
    Private Const COLUMN_NAME_ISNULLABLE As String = DatabaseComparison.COLUMN_NAME_FIELD_ISNULLABLE
    Private Const COLUMN_NAME_ISIDENTITY As String = DatabaseComparison.COLUMN_NAME_FIELD_ISIDENTITY
    Private Const COLUMN_NAME_DESCRIPTION As String = DatabaseComparison.COLUMN_NAME_FIELD_DESCRIPTION
    Private UnMatchingCellForeColor As Color = Color.Red
    Private UnMatchingRowBackColor As Color = Color.Transparent
    Private ObjectTypeTableBackColor As Color = Color.AliceBlue
    Private ObjectTypeViewBackColor As Color = Color.AntiqueWhite
    Private ObjectTypeStoredProcedureBackColor As Color = Color.Aqua
    Private ObjectTypeTriggerBackColor As Color = Color.Aquamarine
    Private ObjectTypeFunctionBackColor As Color = Color.Azure
    Private ObjectTypeConstraintBackColor As Color = Color.Beige
    Const PROJECT_NAME As String = "DBA"

    Dim dsDBObjects As New DataSet
    Dim dvwFiltered As DataView
    Dim FirstDBColumnHidden As New ArrayList
    Dim SecondDBcolumnHidden As New ArrayList
    Dim ColumnCaptions As New ArrayList
    ''' <summary>
    ''' WithEvents lets methods bind to this object's events with Handles clauses. Assigning a new
    ''' instance to the field moves those handlers to it, and the old instance stops raising events
    ''' into this form.
    ''' </summary>
    Dim WithEvents objDBComparison As New Library.DatabaseComparison

    Dim strConnectionStringSource As String
    Dim strConnectionStringTarget As String
    Dim strDBName1 As String
    Dim strDBName2 As String
    Dim strComparisonTableName As String = "Comparison"
    Dim strDBObjectsTableName As String = "DBObjects"
    Dim strDBObjectsForComparisonTableName As String = "SelectedDBObjects"
    Dim strSourceDatabasesTableName As String = "SourceDatabases"
    Dim strTargetDatabasesTableName As String = "TargetDatabases"


    ''' <summary>
    ''' These are value types and are never Nothing. Until assigned they hold Date.MinValue (1
    ''' January of year 1) and TimeSpan.Zero, so code that reads them before any comparison gets
    ''' those values.
    ''' </summary>
    Dim datLastComparisonStarted As Date
    Dim datLastComparisonFinished As Date
    Dim datLastComparisonTime As TimeSpan


#Region "Windows Designer generated code"
    ''' <summary>
    ''' Field initializers such as dsDBObjects and objDBComparison run before this body, but every
    ''' designer control stays Nothing until InitializeComponent returns. Any setup that touches
    ''' controls must come after this call.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
    End Sub

    ''' <summary>
    ''' Lets the debugger step over this method.
    ''' </summary>
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' Components are released only on an explicit Dispose, when disposing is True; during
        ' finalization they may already have been collected. components stays Nothing when the
        ' designer created no component that needs it.
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        ' The base call runs in both cases, so the form's handle and child controls are released
        ' even when components is Nothing.
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents chkTableName As Infragistics.Win.UltraWinEditors.UltraCheckEditor
    Friend WithEvents TabPageSetting As System.Windows.Forms.TabPage
    Friend WithEvents chkRecordCount As Infragistics.Win.UltraWinEditors.UltraCheckEditor
    Friend WithEvents StatusStripPercentage As System.Windows.Forms.StatusStrip
    Friend WithEvents pbrStatus As System.Windows.Forms.ToolStripProgressBar
    Friend WithEvents chkFieldDescription As Infragistics.Win.UltraWinEditors.UltraCheckEditor
    Friend WithEvents chkActualText As Infragistics.Win.UltraWinEditors.UltraCheckEditor
    Friend WithEvents lblActualTextComparisonStart As System.Windows.Forms.Label
    ''' <summary>
    ''' Text is a String, so any numeric use of this value must parse it and deal with empty or
    ''' non-numeric input.
    ''' </summary>
    Friend WithEvents txtActualTextComparisonStart As System.Windows.Forms.TextBox
    Friend WithEvents lblActualTextComparisonLength As System.Windows.Forms.Label
    ''' <summary>
    ''' Same as the start box: the length arrives as free text and needs parsing, including when it
    ''' is empty or non-numeric.
    ''' </summary>
    Friend WithEvents txtActualTextComparisonLength As System.Windows.Forms.TextBox
    Friend WithEvents tsslblPercentage As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents lblLastComparisonTime As System.Windows.Forms.Label
    Friend WithEvents optFilterNotMatched As System.Windows.Forms.RadioButton
    Friend WithEvents optFilterActualText As System.Windows.Forms.RadioButton
    Friend WithEvents optFilterMismatchRecordCount As System.Windows.Forms.RadioButton
    Friend WithEvents optFilterMismatchFieldDescription As System.Windows.Forms.RadioButton
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents chkFieldIsIdentity As Infragistics.Win.UltraWinEditors.UltraCheckEditor
    Friend WithEvents optFilterMismatchIsIdentity As System.Windows.Forms.RadioButton
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents optFilterActualTextLength As System.Windows.Forms.RadioButton
    Friend WithEvents chkActualTextLength As Infragistics.Win.UltraWinEditors.UltraCheckEditor
    Friend WithEvents btnConnectionManager As System.Windows.Forms.Button
    Friend WithEvents btnLoadComparison As System.Windows.Forms.Button
    Friend WithEvents btnSaveComparison As System.Windows.Forms.Button
    Friend WithEvents SaveFileDialog1 As System.Windows.Forms.SaveFileDialog
    Friend WithEvents OpenFileDialog1 As System.Windows.Forms.OpenFileDialog
    Friend WithEvents txtScript As System.Windows.Forms.TextBox
    Friend WithEvents TabPageScript As System.Windows.Forms.TabPage
    Friend WithEvents btnGenerateScript As System.Windows.Forms.Button
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents StatusLabel As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents chkVerifyBeforeCreatingObject As System.Windows.Forms.CheckBox
    Friend WithEvents chkSeparateScriptEachColumn As System.Windows.Forms.CheckBox
    Friend WithEvents txtEmbedLine As System.Windows.Forms.TextBox
    Friend WithEvents lblEmbedLine As System.Windows.Forms.Label
    Friend WithEvents txtScriptPostfix As System.Windows.Forms.TextBox
    Friend WithEvents lblScriptPostfix As System.Windows.Forms.Label
    Friend WithEvents txtScriptPrefix As System.Windows.Forms.TextBox
    Friend WithEvents lblScriptPrefix As System.Windows.Forms.Label

#End Region

End Class
