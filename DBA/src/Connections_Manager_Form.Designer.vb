<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Connections_Manager_Form
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.gbxSource = New System.Windows.Forms.GroupBox
        Me.gbxTarget = New System.Windows.Forms.GroupBox
        Me.lblSQLServerName1 = New System.Windows.Forms.Label
        Me.txtSQLServerName1 = New System.Windows.Forms.TextBox
        Me.lblUserName1 = New System.Windows.Forms.Label
        Me.txtUserName1 = New System.Windows.Forms.TextBox
        Me.lblDatabaseName1 = New System.Windows.Forms.Label
        Me.txtDatabaseName1 = New System.Windows.Forms.TextBox
        Me.lblSQLServerName2 = New System.Windows.Forms.Label
        Me.txtSQLServerName2 = New System.Windows.Forms.TextBox
        Me.lblUserName2 = New System.Windows.Forms.Label
        Me.txtUserName2 = New System.Windows.Forms.TextBox
        Me.lblDatabaseName2 = New System.Windows.Forms.Label
        Me.txtDatabaseName2 = New System.Windows.Forms.TextBox
        Me.btnSave = New System.Windows.Forms.Button
        Me.btnClose = New System.Windows.Forms.Button
        Me.gbxSource.SuspendLayout()
        Me.gbxTarget.SuspendLayout()
        Me.SuspendLayout()
        '
        'gbxSource
        '
        Me.gbxSource.Controls.Add(Me.lblSQLServerName1)
        Me.gbxSource.Controls.Add(Me.txtSQLServerName1)
        Me.gbxSource.Controls.Add(Me.lblUserName1)
        Me.gbxSource.Controls.Add(Me.txtUserName1)
        Me.gbxSource.Controls.Add(Me.lblDatabaseName1)
        Me.gbxSource.Controls.Add(Me.txtDatabaseName1)
        Me.gbxSource.Location = New System.Drawing.Point(8, 8)
        Me.gbxSource.Name = "gbxSource"
        Me.gbxSource.Size = New System.Drawing.Size(304, 96)
        Me.gbxSource.TabIndex = 0
        Me.gbxSource.TabStop = False
        Me.gbxSource.Text = "Source DB"
        '
        'gbxTarget
        '
        Me.gbxTarget.Controls.Add(Me.lblSQLServerName2)
        Me.gbxTarget.Controls.Add(Me.txtSQLServerName2)
        Me.gbxTarget.Controls.Add(Me.lblUserName2)
        Me.gbxTarget.Controls.Add(Me.txtUserName2)
        Me.gbxTarget.Controls.Add(Me.lblDatabaseName2)
        Me.gbxTarget.Controls.Add(Me.txtDatabaseName2)
        Me.gbxTarget.Location = New System.Drawing.Point(8, 112)
        Me.gbxTarget.Name = "gbxTarget"
        Me.gbxTarget.Size = New System.Drawing.Size(304, 96)
        Me.gbxTarget.TabIndex = 1
        Me.gbxTarget.TabStop = False
        Me.gbxTarget.Text = "Target DB"
        '
        'lblSQLServerName1
        '
        Me.lblSQLServerName1.AutoSize = True
        Me.lblSQLServerName1.Location = New System.Drawing.Point(8, 24)
        Me.lblSQLServerName1.Name = "lblSQLServerName1"
        Me.lblSQLServerName1.Size = New System.Drawing.Size(100, 13)
        Me.lblSQLServerName1.TabIndex = 0
        Me.lblSQLServerName1.Text = "SQL Server Name:"
        '
        'txtSQLServerName1
        '
        Me.txtSQLServerName1.Location = New System.Drawing.Point(112, 20)
        Me.txtSQLServerName1.Name = "txtSQLServerName1"
        Me.txtSQLServerName1.Size = New System.Drawing.Size(180, 20)
        Me.txtSQLServerName1.TabIndex = 1
        '
        'lblUserName1
        '
        Me.lblUserName1.AutoSize = True
        Me.lblUserName1.Location = New System.Drawing.Point(8, 48)
        Me.lblUserName1.Name = "lblUserName1"
        Me.lblUserName1.Size = New System.Drawing.Size(100, 13)
        Me.lblUserName1.TabIndex = 2
        Me.lblUserName1.Text = "User Name:"
        '
        'txtUserName1
        '
        Me.txtUserName1.Location = New System.Drawing.Point(112, 44)
        Me.txtUserName1.Name = "txtUserName1"
        Me.txtUserName1.Size = New System.Drawing.Size(180, 20)
        Me.txtUserName1.TabIndex = 3
        '
        'lblDatabaseName1
        '
        Me.lblDatabaseName1.AutoSize = True
        Me.lblDatabaseName1.Location = New System.Drawing.Point(8, 72)
        Me.lblDatabaseName1.Name = "lblDatabaseName1"
        Me.lblDatabaseName1.Size = New System.Drawing.Size(100, 13)
        Me.lblDatabaseName1.TabIndex = 4
        Me.lblDatabaseName1.Text = "Database Name:"
        '
        'txtDatabaseName1
        '
        Me.txtDatabaseName1.Location = New System.Drawing.Point(112, 68)
        Me.txtDatabaseName1.Name = "txtDatabaseName1"
        Me.txtDatabaseName1.Size = New System.Drawing.Size(180, 20)
        Me.txtDatabaseName1.TabIndex = 5
        '
        'lblSQLServerName2
        '
        Me.lblSQLServerName2.AutoSize = True
        Me.lblSQLServerName2.Location = New System.Drawing.Point(8, 24)
        Me.lblSQLServerName2.Name = "lblSQLServerName2"
        Me.lblSQLServerName2.Size = New System.Drawing.Size(100, 13)
        Me.lblSQLServerName2.TabIndex = 6
        Me.lblSQLServerName2.Text = "SQL Server Name:"
        '
        'txtSQLServerName2
        '
        Me.txtSQLServerName2.Location = New System.Drawing.Point(112, 20)
        Me.txtSQLServerName2.Name = "txtSQLServerName2"
        Me.txtSQLServerName2.Size = New System.Drawing.Size(180, 20)
        Me.txtSQLServerName2.TabIndex = 7
        '
        'lblUserName2
        '
        Me.lblUserName2.AutoSize = True
        Me.lblUserName2.Location = New System.Drawing.Point(8, 48)
        Me.lblUserName2.Name = "lblUserName2"
        Me.lblUserName2.Size = New System.Drawing.Size(100, 13)
        Me.lblUserName2.TabIndex = 8
        Me.lblUserName2.Text = "User Name:"
        '
        'txtUserName2
        '
        Me.txtUserName2.Location = New System.Drawing.Point(112, 44)
        Me.txtUserName2.Name = "txtUserName2"
        Me.txtUserName2.Size = New System.Drawing.Size(180, 20)
        Me.txtUserName2.TabIndex = 9
        '
        'lblDatabaseName2
        '
        Me.lblDatabaseName2.AutoSize = True
        Me.lblDatabaseName2.Location = New System.Drawing.Point(8, 72)
        Me.lblDatabaseName2.Name = "lblDatabaseName2"
        Me.lblDatabaseName2.Size = New System.Drawing.Size(100, 13)
        Me.lblDatabaseName2.TabIndex = 10
        Me.lblDatabaseName2.Text = "Database Name:"
        '
        'txtDatabaseName2
        '
        Me.txtDatabaseName2.Location = New System.Drawing.Point(112, 68)
        Me.txtDatabaseName2.Name = "txtDatabaseName2"
        Me.txtDatabaseName2.Size = New System.Drawing.Size(180, 20)
        Me.txtDatabaseName2.TabIndex = 11
        '
        'btnSave
        '
        Me.btnSave.Location = New System.Drawing.Point(156, 216)
        Me.btnSave.Name = "btnSave"
        Me.btnSave.Size = New System.Drawing.Size(75, 24)
        Me.btnSave.TabIndex = 2
        Me.btnSave.Text = "&Save"
        Me.btnSave.UseVisualStyleBackColor = True
        '
        'btnClose
        '
        Me.btnClose.Location = New System.Drawing.Point(236, 216)
        Me.btnClose.Name = "btnClose"
        Me.btnClose.Size = New System.Drawing.Size(75, 24)
        Me.btnClose.TabIndex = 3
        Me.btnClose.Text = "&Close"
        Me.btnClose.UseVisualStyleBackColor = True
        '
        'Connections_Manager_Form
        '
        Me.AcceptButton = Me.btnSave
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.btnClose
        Me.ClientSize = New System.Drawing.Size(320, 248)
        Me.Controls.Add(Me.btnClose)
        Me.Controls.Add(Me.btnSave)
        Me.Controls.Add(Me.gbxTarget)
        Me.Controls.Add(Me.gbxSource)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "Connections_Manager_Form"
        Me.Text = "Connection Manager"
        Me.gbxSource.ResumeLayout(False)
        Me.gbxSource.PerformLayout()
        Me.gbxTarget.ResumeLayout(False)
        Me.gbxTarget.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents gbxSource As System.Windows.Forms.GroupBox
    Friend WithEvents gbxTarget As System.Windows.Forms.GroupBox
    Friend WithEvents lblSQLServerName1 As System.Windows.Forms.Label
    Friend WithEvents txtSQLServerName1 As System.Windows.Forms.TextBox
    Friend WithEvents lblUserName1 As System.Windows.Forms.Label
    Friend WithEvents txtUserName1 As System.Windows.Forms.TextBox
    Friend WithEvents lblDatabaseName1 As System.Windows.Forms.Label
    Friend WithEvents txtDatabaseName1 As System.Windows.Forms.TextBox
    Friend WithEvents lblSQLServerName2 As System.Windows.Forms.Label
    Friend WithEvents txtSQLServerName2 As System.Windows.Forms.TextBox
    Friend WithEvents lblUserName2 As System.Windows.Forms.Label
    Friend WithEvents txtUserName2 As System.Windows.Forms.TextBox
    Friend WithEvents lblDatabaseName2 As System.Windows.Forms.Label
    Friend WithEvents txtDatabaseName2 As System.Windows.Forms.TextBox
    Friend WithEvents btnSave As System.Windows.Forms.Button
    Friend WithEvents btnClose As System.Windows.Forms.Button

End Class
