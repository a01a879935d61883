''' <summary>
''' Sorts ListView rows by handing each comparison to a CompareFunc chosen at construction. The
''' sorter passes that function a column index, a descending flag and a data object, which goes
''' through untouched. The shared functions compare the sub-item text at that column as strings,
''' whole numbers, dates or doubles. Each one negates its result when descending is set.
''' </summary>
Public Class ListViewSorter
    Implements System.Collections.IComparer

    Public Delegate Function CompareFunc(ByRef oData As Object, ByVal iIndex As Integer, ByVal blDescending As Boolean, _
                                         ByVal a As ListViewItem, ByVal b As ListViewItem) As Integer
    Private fCompare As CompareFunc
    Private fData As Object
    Private fIndex As Integer
    Private fDesc As Boolean
    Sub New(ByVal index As Integer, ByVal desc As Boolean, ByVal Comparer As CompareFunc, ByVal Data As Object)
        fCompare = Comparer
        fData = Data
        fIndex = index
        fDesc = desc
    End Sub


    ''' <summary>
    ''' Both items must be ListViewItems; anything else makes CType throw.
    ''' </summary>
    Public Function Compare(ByVal x As Object, ByVal y As Object) As Integer Implements System.Collections.IComparer.Compare
        Dim a As ListViewItem = CType(x, ListViewItem)
        Dim b As ListViewItem = CType(y, ListViewItem)
        Return fCompare(fData, fIndex, fDesc, a, b)
    End Function

    ''''''''''''''''''''''''''''''''''
    ' Comparition Functions
    ''''''''''''''''''''''''''''''''''

    Public Shared Function StrCompare(ByRef oData As Object, ByVal index As Integer, ByVal desc As Boolean, ByVal a As ListViewItem, ByVal b As ListViewItem) As Integer
        ' StrComp returns -1, 0 or 1 and follows the Option Compare setting in effect.
        StrCompare = StrComp(a.SubItems(index).Text, b.SubItems(index).Text)
        If desc Then
            StrCompare = -StrCompare
        End If
    End Function

    Public Shared Function IntCompare(ByRef oData As Object, ByVal index As Integer, ByVal desc As Boolean, ByVal a As ListViewItem, ByVal b As ListViewItem) As Integer
        ' CLng rounds fractional text, so "2.5" and "2" both become 2 and tie; non-numeric text
        ' makes it throw.
        IntCompare = CLng(a.SubItems(index).Text).CompareTo(CLng(b.SubItems(index).Text))
        If desc Then
            IntCompare = -IntCompare
        End If
    End Function

    Public Shared Function DateCompare(ByRef oData As Object, ByVal index As Integer, ByVal desc As Boolean, ByVal a As ListViewItem, ByVal b As ListViewItem) As Integer
        Dim stra As String = a.SubItems(index).Text
        Dim strb As String = b.SubItems(index).Text
        ' A Date set to Nothing is Date.MinValue, so text that is not a date sorts before every
        ' real date when ascending.
        Dim d1 As Date = Nothing
        Dim d2 As Date = Nothing
        If IsDate(stra) Then
            d1 = CDate(stra)
        End If
        If IsDate(strb) Then
            d2 = CDate(strb)
        End If

        DateCompare = d1.CompareTo(d2)
        If desc Then
            DateCompare = -DateCompare
        End If
    End Function

    Public Shared Function DblCompare(ByRef oData As Object, ByVal index As Integer, ByVal desc As Boolean, ByVal a As ListViewItem, ByVal b As ListViewItem) As Integer
        ' CDbl parses with the current culture, so the expected decimal separator follows regional
        ' settings.
        DblCompare = CDbl(a.SubItems(index).Text).CompareTo(CDbl(b.SubItems(index).Text))
        If desc Then
            DblCompare = -DblCompare
        End If
    End Function
End Class
