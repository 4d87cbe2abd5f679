''' <summary>
''' Sorts the items of a listview by the text of one column, read as T, in the order the listview's Sorting property gives
''' </summary>
Public Class lvsorter(Of T)
    Implements IComparer

    Private Spalte As Integer

    Public Sub New(ByVal Spalte As Integer)
        Me.Spalte = Spalte
    End Sub

    Public Function Compare(ByVal x As Object, ByVal y As Object) As Integer Implements IComparer.Compare
        Dim itemX As ListViewItem = CType(x, ListViewItem)
        Dim itemY As ListViewItem = CType(y, ListViewItem)
        Dim Ergebnis As Integer = Comparer(Of T).Default.Compare(CType(Convert.ChangeType(itemX.SubItems(Spalte).Text, GetType(T)), T),
                                                                 CType(Convert.ChangeType(itemY.SubItems(Spalte).Text, GetType(T)), T))
        If itemX.ListView.Sorting = SortOrder.Descending Then
            Return -Ergebnis
        End If
        Return Ergebnis
    End Function

End Class
