' Orders ListView rows by the subitem text in one column, comparing columns 0 and 1 as strings and
' every other column as decimals, and reversing the result when the sort flag is nonzero.
Option Explicit On
Option Strict On

Imports System.Collections

Class ListViewItemComparer
    Implements IComparer

    Private m_intCol As Integer
    ''' <summary>
    ''' Zero means ascending; any other value negates each comparison, giving descending order.
    ''' </summary>
    Private m_intSort As Integer


    Public Sub New()
        m_intCol = 0
        m_intSort = 0
    End Sub

    ''' <summary>
    ''' aiCol must be a valid subitem index for every compared row.
    ''' </summary>
    Public Sub New(ByVal aiCol As Integer, ByVal aiSort As Integer)
        m_intCol = aiCol
        m_intSort = aiSort
    End Sub

    Public Function Compare(ByVal x As Object, ByVal y As Object) As Integer Implements IComparer.Compare
        If m_intSort = 0 Then
            If m_intCol = 0 OrElse m_intCol = 1 Then
                Return String.Compare(CType(x, ListViewItem).SubItems(m_intCol).Text, CType(y, ListViewItem).SubItems(m_intCol).Text)
            Else
                ' CDec throws if the cell text isn't numeric, so these columns need numeric text
                ' in every row.
                Return Decimal.Compare(CDec(CType(x, ListViewItem).SubItems(m_intCol).Text), CDec(CType(y, ListViewItem).SubItems(m_intCol).Text))
            End If
        Else
            If m_intCol = 0 OrElse m_intCol = 1 Then
                Return -String.Compare(CType(x, ListViewItem).SubItems(m_intCol).Text, CType(y, ListViewItem).SubItems(m_intCol).Text)
            Else
                Return -Decimal.Compare(CDec(CType(x, ListViewItem).SubItems(m_intCol).Text), CDec(CType(y, ListViewItem).SubItems(m_intCol).Text))
            End If
        End If
    End Function

End Class
