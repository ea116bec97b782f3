''' <summary>
''' Sorts ListView rows by the texts in column Column, ascending, as that column's mode says. In an
''' Integer column, text that is not a whole number compares as text.
''' </summary>
Public Class ListViewItemComparer
    Implements IComparer

    Public Enum ComparerMode
        [String]
        [Integer]
    End Enum

    Public Property Column As Integer
    Public Property ColumnModes As ComparerMode()

    Public Function Compare(ByVal x As Object, ByVal y As Object) As Integer Implements IComparer.Compare
        Dim textX As String = CType(x, ListViewItem).SubItems(Column).Text
        Dim textY As String = CType(y, ListViewItem).SubItems(Column).Text
        Dim numberX As Integer, numberY As Integer
        If ColumnModes(Column) = ComparerMode.Integer AndAlso Integer.TryParse(textX, numberX) AndAlso Integer.TryParse(textY, numberY) Then
            Return numberX.CompareTo(numberY)
        End If
        Return String.Compare(textX, textY)
    End Function
End Class
