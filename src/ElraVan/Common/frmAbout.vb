Namespace Global.ElraVan.Common

   ''' <summary>
   ''' Shows the name, version and company of the owner's program.
   ''' </summary>
   Public Class frmAbout

      Public Sub New(ByVal pOwner As Form)
         InitializeComponent()
         Me.Owner = pOwner

         Dim vInfo As FileVersionInfo = FileVersionInfo.GetVersionInfo(pOwner.GetType().Assembly.Location)
         Me.Text = String.Format("About {0}", vInfo.ProductName)
         Me.lblProduct.Text = vInfo.ProductName
         Me.lblVersion.Text = String.Format("Version {0}", vInfo.ProductVersion)
         Me.lblCompany.Text = vInfo.CompanyName
      End Sub

   End Class

End Namespace
