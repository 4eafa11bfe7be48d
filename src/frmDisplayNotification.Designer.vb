<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmDisplayNotification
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
        Me.lblActionCaption = New System.Windows.Forms.Label()
        Me.lblAction = New System.Windows.Forms.Label()
        Me.lblPathCaption = New System.Windows.Forms.Label()
        Me.lblPath = New System.Windows.Forms.Label()
        Me.lblFileCaption = New System.Windows.Forms.Label()
        Me.lblFile = New System.Windows.Forms.Label()
        Me.lblFile2Caption = New System.Windows.Forms.Label()
        Me.lblFile2 = New System.Windows.Forms.Label()
        Me.lblTimeStampCaption = New System.Windows.Forms.Label()
        Me.lblTimeStamp = New System.Windows.Forms.Label()
        Me.SuspendLayout()
        '
        'lblActionCaption
        '
        Me.lblActionCaption.AutoSize = True
        Me.lblActionCaption.Location = New System.Drawing.Point(12, 12)
        Me.lblActionCaption.Name = "lblActionCaption"
        Me.lblActionCaption.Size = New System.Drawing.Size(70, 13)
        Me.lblActionCaption.TabIndex = 0
        Me.lblActionCaption.Text = "Action"
        '
        'lblAction
        '
        Me.lblAction.Location = New System.Drawing.Point(88, 12)
        Me.lblAction.Name = "lblAction"
        Me.lblAction.Size = New System.Drawing.Size(300, 13)
        Me.lblAction.TabIndex = 1
        '
        'lblPathCaption
        '
        Me.lblPathCaption.AutoSize = True
        Me.lblPathCaption.Location = New System.Drawing.Point(12, 35)
        Me.lblPathCaption.Name = "lblPathCaption"
        Me.lblPathCaption.Size = New System.Drawing.Size(70, 13)
        Me.lblPathCaption.TabIndex = 2
        Me.lblPathCaption.Text = "Path"
        '
        'lblPath
        '
        Me.lblPath.Location = New System.Drawing.Point(88, 35)
        Me.lblPath.Name = "lblPath"
        Me.lblPath.Size = New System.Drawing.Size(300, 13)
        Me.lblPath.TabIndex = 3
        '
        'lblFileCaption
        '
        Me.lblFileCaption.AutoSize = True
        Me.lblFileCaption.Location = New System.Drawing.Point(12, 58)
        Me.lblFileCaption.Name = "lblFileCaption"
        Me.lblFileCaption.Size = New System.Drawing.Size(70, 13)
        Me.lblFileCaption.TabIndex = 4
        Me.lblFileCaption.Text = "File"
        '
        'lblFile
        '
        Me.lblFile.Location = New System.Drawing.Point(88, 58)
        Me.lblFile.Name = "lblFile"
        Me.lblFile.Size = New System.Drawing.Size(300, 13)
        Me.lblFile.TabIndex = 5
        '
        'lblFile2Caption
        '
        Me.lblFile2Caption.AutoSize = True
        Me.lblFile2Caption.Location = New System.Drawing.Point(12, 81)
        Me.lblFile2Caption.Name = "lblFile2Caption"
        Me.lblFile2Caption.Size = New System.Drawing.Size(70, 13)
        Me.lblFile2Caption.TabIndex = 6
        Me.lblFile2Caption.Text = "New name"
        '
        'lblFile2
        '
        Me.lblFile2.Location = New System.Drawing.Point(88, 81)
        Me.lblFile2.Name = "lblFile2"
        Me.lblFile2.Size = New System.Drawing.Size(300, 13)
        Me.lblFile2.TabIndex = 7
        '
        'lblTimeStampCaption
        '
        Me.lblTimeStampCaption.AutoSize = True
        Me.lblTimeStampCaption.Location = New System.Drawing.Point(12, 104)
        Me.lblTimeStampCaption.Name = "lblTimeStampCaption"
        Me.lblTimeStampCaption.Size = New System.Drawing.Size(70, 13)
        Me.lblTimeStampCaption.TabIndex = 8
        Me.lblTimeStampCaption.Text = "Time"
        '
        'lblTimeStamp
        '
        Me.lblTimeStamp.Location = New System.Drawing.Point(88, 104)
        Me.lblTimeStamp.Name = "lblTimeStamp"
        Me.lblTimeStamp.Size = New System.Drawing.Size(300, 13)
        Me.lblTimeStamp.TabIndex = 9
        '
        'frmDisplayNotification
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(400, 130)
        Me.Controls.Add(Me.lblTimeStamp)
        Me.Controls.Add(Me.lblTimeStampCaption)
        Me.Controls.Add(Me.lblFile2)
        Me.Controls.Add(Me.lblFile2Caption)
        Me.Controls.Add(Me.lblFile)
        Me.Controls.Add(Me.lblFileCaption)
        Me.Controls.Add(Me.lblPath)
        Me.Controls.Add(Me.lblPathCaption)
        Me.Controls.Add(Me.lblAction)
        Me.Controls.Add(Me.lblActionCaption)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.Name = "frmDisplayNotification"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Folder Monitor event"
        Me.TopMost = True
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents lblActionCaption As System.Windows.Forms.Label
    Friend WithEvents lblAction As System.Windows.Forms.Label
    Friend WithEvents lblPathCaption As System.Windows.Forms.Label
    Friend WithEvents lblPath As System.Windows.Forms.Label
    Friend WithEvents lblFileCaption As System.Windows.Forms.Label
    Friend WithEvents lblFile As System.Windows.Forms.Label
    Friend WithEvents lblFile2Caption As System.Windows.Forms.Label
    Friend WithEvents lblFile2 As System.Windows.Forms.Label
    Friend WithEvents lblTimeStampCaption As System.Windows.Forms.Label
    Friend WithEvents lblTimeStamp As System.Windows.Forms.Label
End Class
