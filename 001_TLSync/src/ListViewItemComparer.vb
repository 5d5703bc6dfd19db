''' <summary>
''' Sorts ListView rows by the text in one sub-item column, optionally padding it so that shorter
''' numbers come before longer ones.
''' </summary>
Public Class ListViewItemComparer
    Implements IComparer

    Private _col As Integer
    Private _bZahl As Boolean

    ''' <summary>
    ''' With no arguments, rows sort by column 0 as plain text.
    ''' </summary>
    Public Sub New()
        _col = 0
    End Sub 'New

    Public Sub New(pColumn As Integer, Optional pIsZahl As Boolean = False)
        _col = pColumn
        _bZahl = pIsZahl
    End Sub 'New

    Public Function Compare(x As Object, y As Object) As Integer Implements IComparer.Compare
        If _bZahl Then
            ' Padding to width 10 gives "9" more leading spaces than "10", so "9" sorts first;
            ' texts of 10 or more characters stay unpadded.
            Return [String].Compare(CType(x, ListViewItem).SubItems(_col).Text.PadLeft(10), CType(y, ListViewItem).SubItems(_col).Text.PadLeft(10))
        Else
            Return [String].Compare(CType(x, ListViewItem).SubItems(_col).Text, CType(y, ListViewItem).SubItems(_col).Text)
        End If
    End Function 'IComparer.Compare
End Class 'ListViewItemComparer
