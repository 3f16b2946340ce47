''' <summary>
''' Sorts a ListView by one column, ascending or descending. The forms set SortColumn and Order
''' from their ColumnClick handlers and then call ListView.Sort. Two numbers are compared as
''' numbers and two dates as dates; any other pair of texts is compared without regard to case.
''' </summary>
Public Class ListViewColumnSorter
    Implements System.Collections.IComparer

    Private mSortColumn As Integer = 0
    Private mOrder As System.Windows.Forms.SortOrder = System.Windows.Forms.SortOrder.None
    Private mComparer As New System.Collections.CaseInsensitiveComparer

    Public Property SortColumn() As Integer
        Get
            Return mSortColumn
        End Get
        Set(ByVal Value As Integer)
            mSortColumn = Value
        End Set
    End Property

    ''' <summary>
    ''' SortOrder.None leaves the items in the order they were added.
    ''' </summary>
    Public Property Order() As System.Windows.Forms.SortOrder
        Get
            Return mOrder
        End Get
        Set(ByVal Value As System.Windows.Forms.SortOrder)
            mOrder = Value
        End Set
    End Property

    Public Function Compare(ByVal x As Object, ByVal y As Object) As Integer Implements System.Collections.IComparer.Compare
        Dim nResult As Integer
        Dim sX As String
        Dim sY As String
        Dim dX As Double
        Dim dY As Double
        Dim dtX As Date
        Dim dtY As Date

        If mOrder = System.Windows.Forms.SortOrder.None Then
            Return 0
        End If

        sX = ColumnText(CType(x, System.Windows.Forms.ListViewItem))
        sY = ColumnText(CType(y, System.Windows.Forms.ListViewItem))

        If Double.TryParse(sX, dX) AndAlso Double.TryParse(sY, dY) Then
            nResult = dX.CompareTo(dY)
        ElseIf Date.TryParse(sX, dtX) AndAlso Date.TryParse(sY, dtY) Then
            nResult = dtX.CompareTo(dtY)
        Else
            nResult = mComparer.Compare(sX, sY)
        End If

        If mOrder = System.Windows.Forms.SortOrder.Descending Then
            nResult = -nResult
        End If
        Return nResult
    End Function

    ''' <summary>
    ''' An item with fewer sub-items than the sort column sorts as an empty text.
    ''' </summary>
    Private Function ColumnText(ByVal oItem As System.Windows.Forms.ListViewItem) As String
        If oItem Is Nothing OrElse mSortColumn < 0 OrElse mSortColumn >= oItem.SubItems.Count Then
            Return ""
        End If
        Return oItem.SubItems(mSortColumn).Text
    End Function
End Class
