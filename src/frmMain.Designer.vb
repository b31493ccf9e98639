<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmMain
    Inherits System.Windows.Forms.Form

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.cmdAdd = New System.Windows.Forms.Button
        Me.cmdRemove = New System.Windows.Forms.Button
        Me.lblStatus = New System.Windows.Forms.Label
        Me.grpChannels = New System.Windows.Forms.GroupBox
        Me.SuspendLayout()
        '
        'cmdAdd
        '
        Me.cmdAdd.Location = New System.Drawing.Point(8, 8)
        Me.cmdAdd.Name = "cmdAdd"
        Me.cmdAdd.Size = New System.Drawing.Size(89, 23)
        Me.cmdAdd.Text = "Add channel"
        '
        'cmdRemove
        '
        Me.cmdRemove.Location = New System.Drawing.Point(104, 8)
        Me.cmdRemove.Name = "cmdRemove"
        Me.cmdRemove.Size = New System.Drawing.Size(89, 23)
        Me.cmdRemove.Text = "Remove last"
        '
        'lblStatus
        '
        Me.lblStatus.Location = New System.Drawing.Point(200, 13)
        Me.lblStatus.Name = "lblStatus"
        Me.lblStatus.Size = New System.Drawing.Size(300, 17)
        '
        'grpChannels
        '
        Me.grpChannels.AutoSize = True
        Me.grpChannels.Location = New System.Drawing.Point(8, 40)
        Me.grpChannels.Name = "grpChannels"
        Me.grpChannels.Size = New System.Drawing.Size(672, 40)
        Me.grpChannels.Text = "Channels"
        '
        'frmMain
        '
        Me.AutoSize = True
        Me.ClientSize = New System.Drawing.Size(688, 88)
        Me.Controls.Add(Me.cmdAdd)
        Me.Controls.Add(Me.cmdRemove)
        Me.Controls.Add(Me.lblStatus)
        Me.Controls.Add(Me.grpChannels)
        Me.Name = "frmMain"
        Me.Text = "EvneZo"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents cmdAdd As System.Windows.Forms.Button
    Friend WithEvents cmdRemove As System.Windows.Forms.Button
    Friend WithEvents lblStatus As System.Windows.Forms.Label
    Friend WithEvents grpChannels As System.Windows.Forms.GroupBox

End Class
