<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
    Partial Class Main_Form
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
        Me.btnConnections = New Infragistics.Win.Misc.UltraButton
        Me.btnDBCompare = New Infragistics.Win.Misc.UltraButton
        Me.SuspendLayout()
        '
        'btnConnections
        '
        Me.btnConnections.Location = New System.Drawing.Point(20, 12)
        Me.btnConnections.Name = "btnConnections"
        Me.btnConnections.Size = New System.Drawing.Size(128, 24)
        Me.btnConnections.TabIndex = 0
        Me.btnConnections.Text = "Connection Manager"
        '
        'btnDBCompare
        '
        Me.btnDBCompare.Location = New System.Drawing.Point(160, 12)
        Me.btnDBCompare.Name = "btnDBCompare"
        Me.btnDBCompare.Size = New System.Drawing.Size(128, 24)
        Me.btnDBCompare.TabIndex = 1
        Me.btnDBCompare.Text = "DB Comparison"
        '
        'Main_Form
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(310, 48)
        Me.Controls.Add(Me.btnDBCompare)
        Me.Controls.Add(Me.btnConnections)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Name = "Main_Form"
        Me.Text = "Main_Form"
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents btnConnections As Infragistics.Win.Misc.UltraButton
    Friend WithEvents btnDBCompare As Infragistics.Win.Misc.UltraButton

End Class
