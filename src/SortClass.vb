''' <summary>
''' Orders two ListView items by the text of one column: as numbers where Numeric is set, as text
''' otherwise, and the other way round where AltSort is set.
''' </summary>
Class SortClass
    Implements IComparer
    Public column As Integer
    Public Numeric As Boolean
    Public AltSort As Boolean
    Public Function Compare(ByVal x As Object, ByVal y As Object) As Integer Implements IComparer.Compare
        Dim sX As String = CType(x, ListViewItem).SubItems(column).Text
        Dim sY As String = CType(y, ListViewItem).SubItems(column).Text
        If Numeric Then
            Compare = Val(sX).CompareTo(Val(sY))
        Else
            Compare = String.Compare(sX, sY)
        End If
        If AltSort Then Compare = -Compare
    End Function
End Class
