Namespace Global.ElraVan.Common

   ''' <summary>
   ''' Orders list view rows by the text of one column.
   ''' </summary>
   Public Class ListViewSorter
      Implements IComparer

      Public Enum lvsSortOrder
         soAscending
         soDescending
      End Enum

      ''' <summary>
      ''' Every column is compared as text.
      ''' </summary>
      Public Enum lvsSortType
         stString
      End Enum

      ''' <summary>
      ''' Index into each item's SubItems, where 0 is the item's own text.
      ''' </summary>
      Private mColumn As Integer
      Private mSortOrder As lvsSortOrder

      Public Sub New(ByVal pColumn As Integer, ByVal pSortOrder As lvsSortOrder, ByVal pSortType As lvsSortType)
         mColumn = pColumn
         mSortOrder = pSortOrder
      End Sub

      ''' <summary>
      ''' Both arguments must be ListViewItems with a sub-item at mColumn. The texts are compared
      ''' with String.Compare's culture-aware default. Descending negates the result, so for "a" and
      ''' "b" the -1 becomes 1 and "b" comes first.
      ''' </summary>
      Public Function Compare(ByVal x As Object, ByVal y As Object) As Integer Implements IComparer.Compare
         Dim vResult As Integer = String.Compare(DirectCast(x, ListViewItem).SubItems(mColumn).Text, DirectCast(y, ListViewItem).SubItems(mColumn).Text)
         If mSortOrder = lvsSortOrder.soDescending Then
            Return -vResult
         End If
         Return vResult
      End Function

   End Class

End Namespace
