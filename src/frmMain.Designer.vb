<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmMain
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.MenuStrip1 = New System.Windows.Forms.MenuStrip()
        Me.mnuStartLogging = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuStopLogging = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuOfflineExport = New System.Windows.Forms.ToolStripMenuItem()
        Me.lstLog = New System.Windows.Forms.ListBox()
        Me.MenuStrip1.SuspendLayout()
        Me.SuspendLayout()
        '
        'MenuStrip1
        '
        Me.MenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuStartLogging, Me.mnuStopLogging, Me.mnuOfflineExport})
        Me.MenuStrip1.Location = New System.Drawing.Point(0, 0)
        Me.MenuStrip1.Name = "MenuStrip1"
        Me.MenuStrip1.Size = New System.Drawing.Size(784, 24)
        Me.MenuStrip1.TabIndex = 0
        '
        'mnuStartLogging
        '
        Me.mnuStartLogging.Name = "mnuStartLogging"
        Me.mnuStartLogging.Size = New System.Drawing.Size(84, 20)
        Me.mnuStartLogging.Text = "Start logging"
        '
        'mnuStopLogging
        '
        Me.mnuStopLogging.Enabled = False
        Me.mnuStopLogging.Name = "mnuStopLogging"
        Me.mnuStopLogging.Size = New System.Drawing.Size(84, 20)
        Me.mnuStopLogging.Text = "Stop logging"
        '
        'mnuOfflineExport
        '
        Me.mnuOfflineExport.Name = "mnuOfflineExport"
        Me.mnuOfflineExport.Size = New System.Drawing.Size(94, 20)
        Me.mnuOfflineExport.Text = "Offline export"
        '
        'lstLog
        '
        Me.lstLog.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lstLog.IntegralHeight = False
        Me.lstLog.Location = New System.Drawing.Point(0, 24)
        Me.lstLog.Name = "lstLog"
        Me.lstLog.Size = New System.Drawing.Size(784, 337)
        Me.lstLog.TabIndex = 1
        '
        'frmMain
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(784, 361)
        Me.Controls.Add(Me.lstLog)
        Me.Controls.Add(Me.MenuStrip1)
        Me.MainMenuStrip = Me.MenuStrip1
        Me.Name = "frmMain"
        Me.Text = "Live logging"
        Me.MenuStrip1.ResumeLayout(False)
        Me.MenuStrip1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents MenuStrip1 As System.Windows.Forms.MenuStrip
    Friend WithEvents mnuStartLogging As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuStopLogging As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuOfflineExport As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents lstLog As System.Windows.Forms.ListBox

End Class
