<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmOptions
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
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmOptions))
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.chkCreated = New System.Windows.Forms.CheckBox()
        Me.chkRenamed = New System.Windows.Forms.CheckBox()
        Me.chkDeleted = New System.Windows.Forms.CheckBox()
        Me.chkChanged = New System.Windows.Forms.CheckBox()
        Me.cmdOK = New System.Windows.Forms.Button()
        Me.cmdCancel = New System.Windows.Forms.Button()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.cmdTest = New System.Windows.Forms.Button()
        Me.rbtNoSound = New System.Windows.Forms.RadioButton()
        Me.rbtBeep = New System.Windows.Forms.RadioButton()
        Me.cmdCustomSound = New System.Windows.Forms.Button()
        Me.txtCustomSound = New System.Windows.Forms.TextBox()
        Me.rbtCustomSound = New System.Windows.Forms.RadioButton()
        Me.rbtSystemSound = New System.Windows.Forms.RadioButton()
        Me.GroupBox3 = New System.Windows.Forms.GroupBox()
        Me.txtArguments = New System.Windows.Forms.TextBox()
        Me.lblArguments = New System.Windows.Forms.Label()
        Me.txtCommand = New System.Windows.Forms.TextBox()
        Me.lblCommad = New System.Windows.Forms.Label()
        Me.ToolTip = New System.Windows.Forms.ToolTip(Me.components)
        Me.GroupBox4 = New System.Windows.Forms.GroupBox()
        Me.txtTimeout = New System.Windows.Forms.TextBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.GroupBox1.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.GroupBox3.SuspendLayout()
        Me.GroupBox4.SuspendLayout()
        Me.SuspendLayout()
        '
        'GroupBox1
        '
        Me.GroupBox1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GroupBox1.Controls.Add(Me.chkCreated)
        Me.GroupBox1.Controls.Add(Me.chkRenamed)
        Me.GroupBox1.Controls.Add(Me.chkDeleted)
        Me.GroupBox1.Controls.Add(Me.chkChanged)
        Me.GroupBox1.Location = New System.Drawing.Point(13, 13)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(352, 110)
        Me.GroupBox1.TabIndex = 0
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Events"
        '
        'chkCreated
        '
        Me.chkCreated.AutoSize = True
        Me.chkCreated.Location = New System.Drawing.Point(6, 19)
        Me.chkCreated.Name = "chkCreated"
        Me.chkCreated.Size = New System.Drawing.Size(63, 17)
        Me.chkCreated.TabIndex = 0
        Me.chkCreated.Text = "Created"
        Me.chkCreated.UseVisualStyleBackColor = True
        '
        'chkRenamed
        '
        Me.chkRenamed.AutoSize = True
        Me.chkRenamed.Location = New System.Drawing.Point(6, 65)
        Me.chkRenamed.Name = "chkRenamed"
        Me.chkRenamed.Size = New System.Drawing.Size(72, 17)
        Me.chkRenamed.TabIndex = 2
        Me.chkRenamed.Text = "Renamed"
        Me.chkRenamed.UseVisualStyleBackColor = True
        '
        'chkDeleted
        '
        Me.chkDeleted.AutoSize = True
        Me.chkDeleted.Location = New System.Drawing.Point(6, 88)
        Me.chkDeleted.Name = "chkDeleted"
        Me.chkDeleted.Size = New System.Drawing.Size(63, 17)
        Me.chkDeleted.TabIndex = 3
        Me.chkDeleted.Text = "Deleted"
        Me.chkDeleted.UseVisualStyleBackColor = True
        '
        'chkChanged
        '
        Me.chkChanged.AutoSize = True
        Me.chkChanged.Location = New System.Drawing.Point(6, 42)
        Me.chkChanged.Name = "chkChanged"
        Me.chkChanged.Size = New System.Drawing.Size(69, 17)
        Me.chkChanged.TabIndex = 1
        Me.chkChanged.Text = "Changed"
        Me.chkChanged.UseVisualStyleBackColor = True
        '
        'cmdOK
        '
        Me.cmdOK.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdOK.Location = New System.Drawing.Point(209, 455)
        Me.cmdOK.Name = "cmdOK"
        Me.cmdOK.Size = New System.Drawing.Size(75, 23)
        Me.cmdOK.TabIndex = 3
        Me.cmdOK.Text = "&OK"
        Me.cmdOK.UseVisualStyleBackColor = True
        '
        'cmdCancel
        '
        Me.cmdCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.cmdCancel.Location = New System.Drawing.Point(290, 455)
        Me.cmdCancel.Name = "cmdCancel"
        Me.cmdCancel.Size = New System.Drawing.Size(75, 23)
        Me.cmdCancel.TabIndex = 4
        Me.cmdCancel.Text = "&Cancel"
        Me.cmdCancel.UseVisualStyleBackColor = True
        '
        'GroupBox2
        '
        Me.GroupBox2.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GroupBox2.Controls.Add(Me.cmdTest)
        Me.GroupBox2.Controls.Add(Me.rbtNoSound)
        Me.GroupBox2.Controls.Add(Me.rbtBeep)
        Me.GroupBox2.Controls.Add(Me.cmdCustomSound)
        Me.GroupBox2.Controls.Add(Me.txtCustomSound)
        Me.GroupBox2.Controls.Add(Me.rbtCustomSound)
        Me.GroupBox2.Controls.Add(Me.rbtSystemSound)
        Me.GroupBox2.Location = New System.Drawing.Point(13, 130)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(352, 141)
        Me.GroupBox2.TabIndex = 1
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Sound"
        '
        'cmdTest
        '
        Me.cmdTest.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdTest.Location = New System.Drawing.Point(309, 17)
        Me.cmdTest.Name = "cmdTest"
        Me.cmdTest.Size = New System.Drawing.Size(36, 23)
        Me.cmdTest.TabIndex = 6
        Me.cmdTest.Text = "Test"
        Me.cmdTest.UseVisualStyleBackColor = True
        '
        'rbtNoSound
        '
        Me.rbtNoSound.AutoSize = True
        Me.rbtNoSound.Location = New System.Drawing.Point(6, 20)
        Me.rbtNoSound.Name = "rbtNoSound"
        Me.rbtNoSound.Size = New System.Drawing.Size(71, 17)
        Me.rbtNoSound.TabIndex = 5
        Me.rbtNoSound.TabStop = True
        Me.rbtNoSound.Text = "No sound"
        Me.rbtNoSound.UseVisualStyleBackColor = True
        '
        'rbtBeep
        '
        Me.rbtBeep.AutoSize = True
        Me.rbtBeep.Location = New System.Drawing.Point(6, 43)
        Me.rbtBeep.Name = "rbtBeep"
        Me.rbtBeep.Size = New System.Drawing.Size(50, 17)
        Me.rbtBeep.TabIndex = 0
        Me.rbtBeep.TabStop = True
        Me.rbtBeep.Text = "Beep"
        Me.rbtBeep.UseVisualStyleBackColor = True
        '
        'cmdCustomSound
        '
        Me.cmdCustomSound.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdCustomSound.Location = New System.Drawing.Point(321, 112)
        Me.cmdCustomSound.Name = "cmdCustomSound"
        Me.cmdCustomSound.Size = New System.Drawing.Size(24, 20)
        Me.cmdCustomSound.TabIndex = 4
        Me.cmdCustomSound.Text = "..."
        Me.cmdCustomSound.UseVisualStyleBackColor = True
        '
        'txtCustomSound
        '
        Me.txtCustomSound.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtCustomSound.Location = New System.Drawing.Point(6, 112)
        Me.txtCustomSound.Name = "txtCustomSound"
        Me.txtCustomSound.Size = New System.Drawing.Size(309, 20)
        Me.txtCustomSound.TabIndex = 3
        '
        'rbtCustomSound
        '
        Me.rbtCustomSound.AutoSize = True
        Me.rbtCustomSound.Location = New System.Drawing.Point(6, 89)
        Me.rbtCustomSound.Name = "rbtCustomSound"
        Me.rbtCustomSound.Size = New System.Drawing.Size(92, 17)
        Me.rbtCustomSound.TabIndex = 2
        Me.rbtCustomSound.TabStop = True
        Me.rbtCustomSound.Text = "Custom sound"
        Me.rbtCustomSound.UseVisualStyleBackColor = True
        '
        'rbtSystemSound
        '
        Me.rbtSystemSound.AutoSize = True
        Me.rbtSystemSound.Location = New System.Drawing.Point(6, 66)
        Me.rbtSystemSound.Name = "rbtSystemSound"
        Me.rbtSystemSound.Size = New System.Drawing.Size(157, 17)
        Me.rbtSystemSound.TabIndex = 1
        Me.rbtSystemSound.TabStop = True
        Me.rbtSystemSound.Text = "System sound (Exclamation)"
        Me.rbtSystemSound.UseVisualStyleBackColor = True
        '
        'GroupBox3
        '
        Me.GroupBox3.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GroupBox3.Controls.Add(Me.txtArguments)
        Me.GroupBox3.Controls.Add(Me.lblArguments)
        Me.GroupBox3.Controls.Add(Me.txtCommand)
        Me.GroupBox3.Controls.Add(Me.lblCommad)
        Me.GroupBox3.Location = New System.Drawing.Point(13, 277)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(352, 100)
        Me.GroupBox3.TabIndex = 2
        Me.GroupBox3.TabStop = False
        Me.GroupBox3.Text = "Execute command"
        Me.ToolTip.SetToolTip(Me.GroupBox3, "You can specify information in the event as arguments to a command." & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "{0} Path" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "{1} File name" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "{2} N" & _
                "ew file name after rename" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "{3} Time stamp" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "{4} Action (created, modified, renamed, deleted)" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10))
        '
        'txtArguments
        '
        Me.txtArguments.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtArguments.Location = New System.Drawing.Point(6, 71)
        Me.txtArguments.Name = "txtArguments"
        Me.txtArguments.Size = New System.Drawing.Size(339, 20)
        Me.txtArguments.TabIndex = 3
        '
        'lblArguments
        '
        Me.lblArguments.AutoSize = True
        Me.lblArguments.Location = New System.Drawing.Point(6, 55)
        Me.lblArguments.Name = "lblArguments"
        Me.lblArguments.Size = New System.Drawing.Size(57, 13)
        Me.lblArguments.TabIndex = 2
        Me.lblArguments.Text = "Arguments"
        '
        'txtCommand
        '
        Me.txtCommand.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtCommand.Location = New System.Drawing.Point(6, 32)
        Me.txtCommand.Name = "txtCommand"
        Me.txtCommand.Size = New System.Drawing.Size(339, 20)
        Me.txtCommand.TabIndex = 1
        '
        'lblCommad
        '
        Me.lblCommad.AutoSize = True
        Me.lblCommad.Location = New System.Drawing.Point(6, 16)
        Me.lblCommad.Name = "lblCommad"
        Me.lblCommad.Size = New System.Drawing.Size(54, 13)
        Me.lblCommad.TabIndex = 0
        Me.lblCommad.Text = "Command"
        '
        'GroupBox4
        '
        Me.GroupBox4.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GroupBox4.Controls.Add(Me.txtTimeout)
        Me.GroupBox4.Controls.Add(Me.Label2)
        Me.GroupBox4.Location = New System.Drawing.Point(13, 383)
        Me.GroupBox4.Name = "GroupBox4"
        Me.GroupBox4.Size = New System.Drawing.Size(352, 62)
        Me.GroupBox4.TabIndex = 5
        Me.GroupBox4.TabStop = False
        Me.GroupBox4.Text = "Time out"
        '
        'txtTimeout
        '
        Me.txtTimeout.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtTimeout.Location = New System.Drawing.Point(6, 32)
        Me.txtTimeout.Name = "txtTimeout"
        Me.txtTimeout.Size = New System.Drawing.Size(339, 20)
        Me.txtTimeout.TabIndex = 1
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(6, 16)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(219, 13)
        Me.Label2.TabIndex = 0
        Me.Label2.Text = "Seconds between events (if it's the same file)"
        '
        'frmOptions
        '
        Me.AcceptButton = Me.cmdOK
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.cmdCancel
        Me.ClientSize = New System.Drawing.Size(377, 490)
        Me.Controls.Add(Me.GroupBox4)
        Me.Controls.Add(Me.GroupBox3)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.cmdCancel)
        Me.Controls.Add(Me.cmdOK)
        Me.Controls.Add(Me.GroupBox1)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.MinimumSize = New System.Drawing.Size(393, 528)
        Me.Name = "frmOptions"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Options"
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.GroupBox3.ResumeLayout(False)
        Me.GroupBox3.PerformLayout()
        Me.GroupBox4.ResumeLayout(False)
        Me.GroupBox4.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents cmdOK As System.Windows.Forms.Button
    Friend WithEvents chkCreated As System.Windows.Forms.CheckBox
    Friend WithEvents chkRenamed As System.Windows.Forms.CheckBox
    Friend WithEvents chkDeleted As System.Windows.Forms.CheckBox
    Friend WithEvents chkChanged As System.Windows.Forms.CheckBox
    Friend WithEvents cmdCancel As System.Windows.Forms.Button
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents rbtSystemSound As System.Windows.Forms.RadioButton
    Friend WithEvents rbtCustomSound As System.Windows.Forms.RadioButton
    Friend WithEvents cmdCustomSound As System.Windows.Forms.Button
    Friend WithEvents txtCustomSound As System.Windows.Forms.TextBox
    Friend WithEvents GroupBox3 As System.Windows.Forms.GroupBox
    Friend WithEvents txtCommand As System.Windows.Forms.TextBox
    Friend WithEvents rbtBeep As System.Windows.Forms.RadioButton
    Friend WithEvents rbtNoSound As System.Windows.Forms.RadioButton
    Friend WithEvents lblArguments As System.Windows.Forms.Label
    Friend WithEvents lblCommad As System.Windows.Forms.Label
    Friend WithEvents txtArguments As System.Windows.Forms.TextBox
    Friend WithEvents ToolTip As System.Windows.Forms.ToolTip
    Friend WithEvents GroupBox4 As System.Windows.Forms.GroupBox
    Friend WithEvents txtTimeout As System.Windows.Forms.TextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents cmdTest As System.Windows.Forms.Button
End Class
