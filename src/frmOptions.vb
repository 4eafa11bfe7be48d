''' <summary>
''' Lets the user edit a Settings object in a modal dialog. The Load handler copies its event flags,
''' sound choice, sound path, command, argument and timeout into the controls, and the OK handler
''' writes them all back to mSettings before closing with OK. Cancel closes without writing
''' anything. The sound path box and browse button are enabled only while the custom-sound option is
''' checked. The timeout box keeps focus until it holds a non-negative integer.
''' </summary>
Public Class frmOptions

    Private mSettings As Settings

    Public Sub New(ByVal pSettings As Settings)
        InitializeComponent()
        Me.mSettings = pSettings
    End Sub

    Private Sub frmOptions_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.chkCreated.Checked = Me.mSettings.Created
        Me.chkChanged.Checked = Me.mSettings.Changed
        Me.chkRenamed.Checked = Me.mSettings.Renamed
        Me.chkDeleted.Checked = Me.mSettings.Deleted
        ' The controls start disabled. If SoundType is custom, checking rbtCustomSound below
        ' raises CheckedChanged, which enables them again. If SoundType matches no case, no sound
        ' option is checked.
        Me.EnableCustomSoundControls(False)

        Select Case Me.mSettings.SoundType
            Case Settings.SoundTypes.cNoSound
                Me.rbtNoSound.Checked = True
            Case Settings.SoundTypes.cBeep
                Me.rbtBeep.Checked = True
            Case Settings.SoundTypes.cDefaultSystemSound
                Me.rbtSystemSound.Checked = True
            Case Settings.SoundTypes.cCustomSound
                Me.rbtCustomSound.Checked = True
        End Select
        Me.txtCustomSound.Text = Me.mSettings.CustomSound
        Me.txtCommand.Text = Me.mSettings.Command
        Me.txtArguments.Text = Me.mSettings.Argument

        ' The timeout is shown as plain integer text so that Integer.Parse in cmdOK_Click can read
        ' it back.
        Me.txtTimeout.Text = Me.mSettings.EventTimeOut.ToString()

    End Sub

    Private Sub cmdOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdOK.Click
        Me.mSettings.Created = Me.chkCreated.Checked
        Me.mSettings.Changed = Me.chkChanged.Checked
        Me.mSettings.Renamed = Me.chkRenamed.Checked
        Me.mSettings.Deleted = Me.chkDeleted.Checked
        ' If no option is checked, SoundType keeps its previous value. If more than one were
        ' checked, the last matching test would win.
        If Me.rbtNoSound.Checked Then
            Me.mSettings.SoundType = Settings.SoundTypes.cNoSound
        End If
        If Me.rbtBeep.Checked Then
            Me.mSettings.SoundType = Settings.SoundTypes.cBeep
        End If
        If Me.rbtSystemSound.Checked Then
            Me.mSettings.SoundType = Settings.SoundTypes.cDefaultSystemSound
        End If
        If Me.rbtCustomSound.Checked Then
            Me.mSettings.SoundType = Settings.SoundTypes.cCustomSound
        End If
        Me.mSettings.CustomSound = Me.txtCustomSound.Text
        Me.mSettings.Command = Me.txtCommand.Text
        Me.mSettings.Argument = Me.txtArguments.Text
        ' This relies on txtTimeout_Validating having rejected bad text. Otherwise Parse throws
        ' before DialogResult is set, and the dialog stays open.
        Me.mSettings.EventTimeOut = Integer.Parse(Me.txtTimeout.Text)

        ' On a form shown with ShowDialog, setting DialogResult closes it and returns this value
        ' to the caller.
        Me.DialogResult = Windows.Forms.DialogResult.OK
    End Sub

    Private Sub cmdCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCancel.Click
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
    End Sub

    Private Sub rbtCustomSound_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rbtCustomSound.CheckedChanged
        ' This runs on both check and uncheck, so choosing another sound type disables the path
        ' box and browse button again.
        Me.EnableCustomSoundControls(Me.rbtCustomSound.Checked)
    End Sub

    Private Sub EnableCustomSoundControls(ByVal pEnable As Boolean)
        Me.txtCustomSound.Enabled = pEnable
        Me.cmdCustomSound.Enabled = pEnable
    End Sub

    Private Sub cmdCustomSound_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCustomSound.Click
        ' There is no file-type filter, so any existing file can be chosen. The text box changes
        ' only when the user confirms with OK.
        Dim fd As OpenFileDialog = New OpenFileDialog()
        fd.ValidateNames = True
        fd.CheckFileExists = True
        fd.Multiselect = False
        If fd.ShowDialog() = Windows.Forms.DialogResult.OK Then
            Me.txtCustomSound.Text = fd.FileName
        End If
    End Sub

    Private Sub txtTimeout_Validating(ByVal sender As System.Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles txtTimeout.Validating
        Dim time As String = txtTimeout.Text
        ' Text such as "1.5" or "1e3" passes IsNumeric but fails Integer.Parse, which is caught
        ' below. Cancelling keeps focus in the box.
        If Not IsNumeric(time) Then
            e.Cancel = True
            Return
        End If

        Dim timeInt As Integer
        Try
            timeInt = Integer.Parse(time)
        Catch ex As Exception
            e.Cancel = True
            Return
        End Try
        ' Zero is accepted as a timeout. Only negative values are refused.
        If timeInt < 0 Then
            e.Cancel = True
            Return
        End If
    End Sub

    Private Sub cmdTest_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdTest.Click
        Try
            If Me.rbtNoSound.Checked Then
                MsgBox("Silence!")
            End If
            If Me.rbtBeep.Checked Then
                Beep()
            End If
            If Me.rbtSystemSound.Checked Then
                ' The Exclamation system sound stands in as the sample for the default system
                ' sound.
                My.Computer.Audio.PlaySystemSound(Media.SystemSounds.Exclamation)
            End If
            If Me.rbtCustomSound.Checked Then
                If String.IsNullOrEmpty(Me.txtCustomSound.Text) Then
                    MsgBox("Please select a wav-file")
                Else
                    ' Failures such as a missing file or unplayable data throw and are reported by
                    ' the handler below.
                    My.Computer.Audio.Play(Me.txtCustomSound.Text)
                End If
            End If
        Catch ex As Exception
            ' The message is prefixed with the form's full type name and this method's name, then
            ' the exception text.
            MsgBox(String.Format("{0}.{1}: {2}", Me.GetType().FullName, System.Reflection.MethodBase.GetCurrentMethod().Name, ex.Message))
        End Try

    End Sub
End Class
