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
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmMain))
        Me.fraMonitors = New System.Windows.Forms.GroupBox
        Me.lvwMonitors = New System.Windows.Forms.ListView
        Me.MonitorsMenu = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.mnuMonitorsAddFolder = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator8 = New System.Windows.Forms.ToolStripSeparator
        Me.mnuMonitorsActivate = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuMonitorsDeactivate = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator6 = New System.Windows.Forms.ToolStripSeparator
        Me.mnuMonitorsOpen = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuMonitorsRefresh = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator7 = New System.Windows.Forms.ToolStripSeparator
        Me.mnuMonitorsRemove = New System.Windows.Forms.ToolStripMenuItem
        Me.iconNotify = New System.Windows.Forms.NotifyIcon(Me.components)
        Me.SysTrayMenu = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.mnuSysTrayOpen = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuSysTrayDisplayLastEvent = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator5 = New System.Windows.Forms.ToolStripSeparator
        Me.mnuSysTrayAddFolder = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator4 = New System.Windows.Forms.ToolStripSeparator
        Me.mnuSysTrayOptions = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator3 = New System.Windows.Forms.ToolStripSeparator
        Me.mnuSysTrayCheckForUpdatesNow = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuSysTrayCheckForUpdatesEveryMonth = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator
        Me.mnuSysTrayAbout = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator
        Me.mnuSysTrayExit = New System.Windows.Forms.ToolStripMenuItem
        Me.fraMonitors.SuspendLayout()
        Me.MonitorsMenu.SuspendLayout()
        Me.SysTrayMenu.SuspendLayout()
        Me.SuspendLayout()
        '
        'fraMonitors
        '
        Me.fraMonitors.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.fraMonitors.Controls.Add(Me.lvwMonitors)
        Me.fraMonitors.Location = New System.Drawing.Point(13, 12)
        Me.fraMonitors.Name = "fraMonitors"
        Me.fraMonitors.Size = New System.Drawing.Size(504, 299)
        Me.fraMonitors.TabIndex = 1
        Me.fraMonitors.TabStop = False
        Me.fraMonitors.Text = "Monitors"
        '
        'lvwMonitors
        '
        Me.lvwMonitors.AllowDrop = True
        Me.lvwMonitors.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.lvwMonitors.ContextMenuStrip = Me.MonitorsMenu
        Me.lvwMonitors.Location = New System.Drawing.Point(7, 20)
        Me.lvwMonitors.Name = "lvwMonitors"
        Me.lvwMonitors.Size = New System.Drawing.Size(491, 273)
        Me.lvwMonitors.TabIndex = 0
        Me.lvwMonitors.UseCompatibleStateImageBehavior = False
        '
        'MonitorsMenu
        '
        Me.MonitorsMenu.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuMonitorsAddFolder, Me.ToolStripSeparator8, Me.mnuMonitorsActivate, Me.mnuMonitorsDeactivate, Me.ToolStripSeparator6, Me.mnuMonitorsOpen, Me.mnuMonitorsRefresh, Me.ToolStripSeparator7, Me.mnuMonitorsRemove})
        Me.MonitorsMenu.Name = "MonitorsMenu"
        Me.MonitorsMenu.Size = New System.Drawing.Size(140, 154)
        '
        'mnuMonitorsAddFolder
        '
        Me.mnuMonitorsAddFolder.Name = "mnuMonitorsAddFolder"
        Me.mnuMonitorsAddFolder.Size = New System.Drawing.Size(139, 22)
        Me.mnuMonitorsAddFolder.Text = "Add &folder..."
        '
        'ToolStripSeparator8
        '
        Me.ToolStripSeparator8.Name = "ToolStripSeparator8"
        Me.ToolStripSeparator8.Size = New System.Drawing.Size(136, 6)
        '
        'mnuMonitorsActivate
        '
        Me.mnuMonitorsActivate.Name = "mnuMonitorsActivate"
        Me.mnuMonitorsActivate.Size = New System.Drawing.Size(139, 22)
        Me.mnuMonitorsActivate.Text = "&Activate"
        '
        'mnuMonitorsDeactivate
        '
        Me.mnuMonitorsDeactivate.Name = "mnuMonitorsDeactivate"
        Me.mnuMonitorsDeactivate.Size = New System.Drawing.Size(139, 22)
        Me.mnuMonitorsDeactivate.Text = "&Deactivate"
        Me.mnuMonitorsDeactivate.Visible = False
        '
        'ToolStripSeparator6
        '
        Me.ToolStripSeparator6.Name = "ToolStripSeparator6"
        Me.ToolStripSeparator6.Size = New System.Drawing.Size(136, 6)
        '
        'mnuMonitorsOpen
        '
        Me.mnuMonitorsOpen.Name = "mnuMonitorsOpen"
        Me.mnuMonitorsOpen.Size = New System.Drawing.Size(139, 22)
        Me.mnuMonitorsOpen.Text = "&Open"
        '
        'mnuMonitorsRefresh
        '
        Me.mnuMonitorsRefresh.Name = "mnuMonitorsRefresh"
        Me.mnuMonitorsRefresh.ShortcutKeys = System.Windows.Forms.Keys.F5
        Me.mnuMonitorsRefresh.Size = New System.Drawing.Size(139, 22)
        Me.mnuMonitorsRefresh.Text = "Refresh"
        '
        'ToolStripSeparator7
        '
        Me.ToolStripSeparator7.Name = "ToolStripSeparator7"
        Me.ToolStripSeparator7.Size = New System.Drawing.Size(136, 6)
        '
        'mnuMonitorsRemove
        '
        Me.mnuMonitorsRemove.Name = "mnuMonitorsRemove"
        Me.mnuMonitorsRemove.Size = New System.Drawing.Size(139, 22)
        Me.mnuMonitorsRemove.Text = "&Remove"
        '
        'iconNotify
        '
        Me.iconNotify.ContextMenuStrip = Me.SysTrayMenu
        Me.iconNotify.Icon = CType(resources.GetObject("iconNotify.Icon"), System.Drawing.Icon)
        Me.iconNotify.Text = "Folder Monitor"
        Me.iconNotify.Visible = True
        '
        'SysTrayMenu
        '
        Me.SysTrayMenu.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuSysTrayOpen, Me.mnuSysTrayDisplayLastEvent, Me.ToolStripSeparator5, Me.mnuSysTrayAddFolder, Me.ToolStripSeparator4, Me.mnuSysTrayOptions, Me.ToolStripSeparator3, Me.mnuSysTrayCheckForUpdatesNow, Me.mnuSysTrayCheckForUpdatesEveryMonth, Me.ToolStripSeparator2, Me.mnuSysTrayAbout, Me.ToolStripSeparator1, Me.mnuSysTrayExit})
        Me.SysTrayMenu.Name = "SysTrayMenu"
        Me.SysTrayMenu.Size = New System.Drawing.Size(241, 210)
        '
        'mnuSysTrayOpen
        '
        Me.mnuSysTrayOpen.Name = "mnuSysTrayOpen"
        Me.mnuSysTrayOpen.Size = New System.Drawing.Size(240, 22)
        Me.mnuSysTrayOpen.Text = "&Open..."
        '
        'mnuSysTrayDisplayLastEvent
        '
        Me.mnuSysTrayDisplayLastEvent.Name = "mnuSysTrayDisplayLastEvent"
        Me.mnuSysTrayDisplayLastEvent.Size = New System.Drawing.Size(240, 22)
        Me.mnuSysTrayDisplayLastEvent.Text = "&Display last event..."
        '
        'ToolStripSeparator5
        '
        Me.ToolStripSeparator5.Name = "ToolStripSeparator5"
        Me.ToolStripSeparator5.Size = New System.Drawing.Size(237, 6)
        '
        'mnuSysTrayAddFolder
        '
        Me.mnuSysTrayAddFolder.Name = "mnuSysTrayAddFolder"
        Me.mnuSysTrayAddFolder.Size = New System.Drawing.Size(240, 22)
        Me.mnuSysTrayAddFolder.Text = "Add &folder..."
        '
        'ToolStripSeparator4
        '
        Me.ToolStripSeparator4.Name = "ToolStripSeparator4"
        Me.ToolStripSeparator4.Size = New System.Drawing.Size(237, 6)
        '
        'mnuSysTrayOptions
        '
        Me.mnuSysTrayOptions.Name = "mnuSysTrayOptions"
        Me.mnuSysTrayOptions.Size = New System.Drawing.Size(240, 22)
        Me.mnuSysTrayOptions.Text = "O&ptions..."
        '
        'ToolStripSeparator3
        '
        Me.ToolStripSeparator3.Name = "ToolStripSeparator3"
        Me.ToolStripSeparator3.Size = New System.Drawing.Size(237, 6)
        '
        'mnuSysTrayCheckForUpdatesNow
        '
        Me.mnuSysTrayCheckForUpdatesNow.Name = "mnuSysTrayCheckForUpdatesNow"
        Me.mnuSysTrayCheckForUpdatesNow.Size = New System.Drawing.Size(240, 22)
        Me.mnuSysTrayCheckForUpdatesNow.Text = "&Check for updates now"
        '
        'mnuSysTrayCheckForUpdatesEveryMonth
        '
        Me.mnuSysTrayCheckForUpdatesEveryMonth.Name = "mnuSysTrayCheckForUpdatesEveryMonth"
        Me.mnuSysTrayCheckForUpdatesEveryMonth.Size = New System.Drawing.Size(240, 22)
        Me.mnuSysTrayCheckForUpdatesEveryMonth.Text = "Check for updates every &month"
        '
        'ToolStripSeparator2
        '
        Me.ToolStripSeparator2.Name = "ToolStripSeparator2"
        Me.ToolStripSeparator2.Size = New System.Drawing.Size(237, 6)
        '
        'mnuSysTrayAbout
        '
        Me.mnuSysTrayAbout.Name = "mnuSysTrayAbout"
        Me.mnuSysTrayAbout.Size = New System.Drawing.Size(240, 22)
        Me.mnuSysTrayAbout.Text = "&About..."
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        Me.ToolStripSeparator1.Size = New System.Drawing.Size(237, 6)
        '
        'mnuSysTrayExit
        '
        Me.mnuSysTrayExit.Name = "mnuSysTrayExit"
        Me.mnuSysTrayExit.Size = New System.Drawing.Size(240, 22)
        Me.mnuSysTrayExit.Text = "&Exit"
        '
        'frmMain
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(529, 323)
        Me.Controls.Add(Me.fraMonitors)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MinimumSize = New System.Drawing.Size(300, 254)
        Me.Name = "frmMain"
        Me.Text = "Folder Monitor"
        Me.fraMonitors.ResumeLayout(False)
        Me.MonitorsMenu.ResumeLayout(False)
        Me.SysTrayMenu.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents fraMonitors As System.Windows.Forms.GroupBox
    Friend WithEvents iconNotify As System.Windows.Forms.NotifyIcon
    Friend WithEvents SysTrayMenu As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents mnuSysTrayExit As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuSysTrayOpen As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripSeparator2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents mnuSysTrayAbout As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator3 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents mnuSysTrayCheckForUpdatesNow As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuSysTrayCheckForUpdatesEveryMonth As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MonitorsMenu As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents mnuMonitorsRemove As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator4 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents mnuSysTrayOptions As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator5 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents mnuSysTrayAddFolder As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents lvwMonitors As System.Windows.Forms.ListView
    Friend WithEvents mnuMonitorsActivate As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuMonitorsDeactivate As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuMonitorsRefresh As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator6 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripSeparator7 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents mnuMonitorsOpen As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuMonitorsAddFolder As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator8 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents mnuSysTrayDisplayLastEvent As System.Windows.Forms.ToolStripMenuItem
End Class
