' Stand-in for Visual Basic's Interaction.Beep, which is an empty method in Mono's
' Microsoft.VisualBasic. The files' unqualified Beep() calls find this module of the root namespace
' before the imported Microsoft.VisualBasic, and it plays the system beep sound.
Friend Module BeepStandIn

    Public Sub Beep()
        Media.SystemSounds.Beep.Play()
    End Sub

End Module
