''' <summary>
''' The start of the program: runs the message loop of the main form until ExitApp.
''' </summary>
Public Class Main

    Public Property AppClosing As Boolean

    Public Shared Sub Main()
        Application.EnableVisualStyles()
        Application.Run(New frmMain(New Main))
    End Sub

    Public Sub ExitApp()
        Application.Exit()
    End Sub

End Class
