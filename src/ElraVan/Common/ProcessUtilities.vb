Namespace Global.ElraVan.Common

   Public Class ProcessUtilities

      ''' <summary>
      ''' Hands a document or folder to the desktop's shell, which opens it with its program. Mono's
      ''' shell execute does not reach the desktop, so on Unix the path goes to xdg-open.
      ''' </summary>
      Public Shared Sub ShellDoc(ByVal pPath As String)
         If Environment.OSVersion.Platform = PlatformID.Unix Then
            Process.Start(New ProcessStartInfo("xdg-open", """" & pPath & """") With {.UseShellExecute = False})
         Else
            Process.Start(New ProcessStartInfo(pPath) With {.UseShellExecute = True})
         End If
      End Sub

      ''' <summary>
      ''' Starts a program and returns its process id, or -1 when it cannot be started.
      ''' </summary>
      Public Shared Function StartProcess(ByVal pCommand As String, ByVal pArguments As String) As Integer
         Try
            Using vProcess As Process = Process.Start(New ProcessStartInfo(pCommand, pArguments) With {.UseShellExecute = False})
               Return vProcess.Id
            End Using
         Catch ex As Exception
            Return -1
         End Try
      End Function

   End Class

End Namespace
