''' <summary>
''' Compares two rows by one of their properties, in the given direction. The sortable binding
''' lists (the bl* classes here and the program's ar* lists) sort their inner List with it.
''' </summary>
Public Class DatarowsComparer(Of T)
    Implements IComparer(Of T)

    Private m_Property As System.ComponentModel.PropertyDescriptor
    Private m_Direction As System.ComponentModel.ListSortDirection

    Public Sub New(ByVal prop As System.ComponentModel.PropertyDescriptor, ByVal direction As System.ComponentModel.ListSortDirection)
        m_Property = prop
        m_Direction = direction
    End Sub

    ''' <summary>
    ''' Nothing (and DBNull) sorts before any value. Values of one comparable type compare as
    ''' themselves (numbers as numbers, dates as dates); anything else compares as text.
    ''' </summary>
    Public Function Compare(ByVal x As T, ByVal y As T) As Integer Implements IComparer(Of T).Compare
        Dim xValue As Object = m_Property.GetValue(x)
        Dim yValue As Object = m_Property.GetValue(y)
        Dim nRet As Integer

        If xValue Is DBNull.Value Then xValue = Nothing
        If yValue Is DBNull.Value Then yValue = Nothing

        If xValue Is Nothing AndAlso yValue Is Nothing Then
            nRet = 0
        ElseIf xValue Is Nothing Then
            nRet = -1
        ElseIf yValue Is Nothing Then
            nRet = 1
        ElseIf TypeOf xValue Is IComparable AndAlso xValue.GetType Is yValue.GetType Then
            nRet = CType(xValue, IComparable).CompareTo(yValue)
        Else
            nRet = String.Compare(xValue.ToString, yValue.ToString)
        End If

        If m_Direction = System.ComponentModel.ListSortDirection.Descending Then nRet = -nRet
        Return nRet
    End Function
End Class
