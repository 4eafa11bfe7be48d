Namespace Global.ElraVan.Common

   ''' <summary>
   ''' Asks the update server named by the UpdateServerUrl setting for the newest version. The
   ''' monthly choice and the date of the last check are kept per user.
   ''' </summary>
   Public Class VersionCheck

      Private Const cSection As String = "VersionCheck"
      Private Const cMonthlyVersionCheck As String = "MonthlyVersionCheck"
      Private Const cLastVersionCheck As String = "LastVersionCheck"

      Public Function GetMonthlyVersionCheck(ByVal pDefault As Boolean) As Boolean
         Return Boolean.Parse(GetSetting(Application.ProductName, cSection, cMonthlyVersionCheck, pDefault.ToString))
      End Function

      Public Sub SetMonthlyVersionCheck(ByVal pValue As Boolean)
         SaveSetting(Application.ProductName, cSection, cMonthlyVersionCheck, pValue.ToString)
      End Sub

      ''' <summary>
      ''' Tells the user whether the server has a newer version; errors go to the caller.
      ''' </summary>
      Public Sub CheckNewVersion()
         Dim vNewest As Version
         Using vClient As New Net.WebClient
            vNewest = Version.Parse(vClient.DownloadString(Configuration.ConfigurationManager.AppSettings("UpdateServerUrl")).Trim())
         End Using

         If vNewest > Version.Parse(Application.ProductVersion) Then
            MessageBox.Show(String.Format("Version {0} of {1} is available.", vNewest, Application.ProductName), Application.ProductName)
         Else
            MessageBox.Show(String.Format("{0} V{1} is up to date.", Application.ProductName, Application.ProductVersion), Application.ProductName)
         End If
      End Sub

      ''' <summary>
      ''' Checks when the monthly choice is on and the last check is a month or more ago.
      ''' </summary>
      Public Sub ScheduleCheckNewVersion()
         Try
            If Not GetMonthlyVersionCheck(False) Then
               Return
            End If
            Dim vLastCheck As String = GetSetting(Application.ProductName, cSection, cLastVersionCheck, String.Empty)
            If vLastCheck <> String.Empty AndAlso Date.Parse(vLastCheck, Globalization.CultureInfo.InvariantCulture).AddMonths(1) > Today Then
               Return
            End If
            SaveSetting(Application.ProductName, cSection, cLastVersionCheck, Today.ToString("yyyy-MM-dd"))
            CheckNewVersion()
         Catch ex As Exception
            MessageBox.Show(String.Format("{0}.{1}: {2}", Me.GetType().FullName, System.Reflection.MethodBase.GetCurrentMethod().Name, ex.Message))
         End Try
      End Sub

   End Class

End Namespace
