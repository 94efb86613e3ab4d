<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class main
    Inherits System.Windows.Forms.Form

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.lblVersion = New System.Windows.Forms.Label()
        Me.lstFiles = New System.Windows.Forms.ListBox()
        Me.btnUpdate = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'lblVersion
        '
        Me.lblVersion.Location = New System.Drawing.Point(12, 9)
        Me.lblVersion.Name = "lblVersion"
        Me.lblVersion.Size = New System.Drawing.Size(360, 23)
        '
        'lstFiles
        '
        Me.lstFiles.Location = New System.Drawing.Point(12, 35)
        Me.lstFiles.Name = "lstFiles"
        Me.lstFiles.Size = New System.Drawing.Size(360, 160)
        '
        'btnUpdate
        '
        Me.btnUpdate.Location = New System.Drawing.Point(297, 205)
        Me.btnUpdate.Name = "btnUpdate"
        Me.btnUpdate.Size = New System.Drawing.Size(75, 23)
        Me.btnUpdate.Text = "Update"
        '
        'main
        '
        Me.ClientSize = New System.Drawing.Size(384, 240)
        Me.Controls.Add(Me.lblVersion)
        Me.Controls.Add(Me.lstFiles)
        Me.Controls.Add(Me.btnUpdate)
        Me.Name = "main"
        Me.Text = "AutoUpdate"
        Me.ResumeLayout(False)
    End Sub
    Friend WithEvents lblVersion As System.Windows.Forms.Label
    Friend WithEvents lstFiles As System.Windows.Forms.ListBox
    Friend WithEvents btnUpdate As System.Windows.Forms.Button
End Class
