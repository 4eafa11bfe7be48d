Namespace Global.ElraVan.Common

   Public Class StringUtilities

      ''' <summary>
      ''' The folder part of a path, with its trailing backslash; empty when there is none.
      ''' </summary>
      Public Shared Function ExtractPath(ByVal pPath As String) As String
         Return pPath.Substring(0, pPath.LastIndexOf("\"c) + 1)
      End Function

      Public Shared Function ExtractFilename(ByVal pPath As String) As String
         Return pPath.Substring(pPath.LastIndexOf("\"c) + 1)
      End Function

      ''' <summary>
      ''' The extension without its dot; empty when there is none.
      ''' </summary>
      Public Shared Function ExtractExtension(ByVal pFilename As String) As String
         Dim vDot As Integer = pFilename.LastIndexOf("."c)
         If vDot < 0 Then
            Return String.Empty
         End If
         Return pFilename.Substring(vDot + 1)
      End Function

      ''' <summary>
      ''' The text without the given ending; unchanged when it does not end with it.
      ''' </summary>
      Public Shared Function RTrimText(ByVal pText As String, ByVal pEnding As String, ByVal pCaseSensitive As Boolean) As String
         Dim vComparison As StringComparison = If(pCaseSensitive, StringComparison.Ordinal, StringComparison.OrdinalIgnoreCase)
         If pText.EndsWith(pEnding, vComparison) Then
            Return pText.Substring(0, pText.Length - pEnding.Length)
         End If
         Return pText
      End Function

   End Class

End Namespace
