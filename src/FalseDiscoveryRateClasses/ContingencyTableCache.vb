' Caches one Double per 2x2 contingency table, keyed by its four cell counts A, B, C, D in that
' order, so tables with equal counts share an entry. A Map built with a value comparer for the
' Integer arrays does the lookups. getCachedValue returns NaN on a miss, and setCachedValue adds a
' new entry or overwrites an existing one.
Namespace FalseDiscoveryRateClasses
Public Class ContingencyTableCache

    Private m_slContingencyTables As Map(Of Integer(), Double)

    Public Sub New()
        ' Without this comparer the Dictionary would match array keys by reference, so a freshly
        ' built array would not find its entry.
        m_slContingencyTables = New Map(Of Integer(), Double)(New CTComparer())
    End Sub

    Public Function getCachedValue(ByVal ct As ContingencyTable) As Double
        Dim intValues() As Integer = New Integer() {ct.getA(), ct.getB(), ct.getC(), ct.getD()}
        If m_slContingencyTables.ContainsKey(intValues) Then
            Return m_slContingencyTables(intValues)
        Else
            ' NaN marks a miss, so a stored NaN cannot be told apart from no entry.
            Return Double.NaN
        End If
    End Function

    Public Sub setCachedValue(ByVal ct As ContingencyTable, ByVal dValue As Double)
        Dim intValues() As Integer = New Integer() {ct.getA(), ct.getB(), ct.getC(), ct.getD()}
        If Not m_slContingencyTables.ContainsKey(intValues) Then
            m_slContingencyTables.Add(intValues, dValue)
        Else
            m_slContingencyTables(intValues) = dValue
        End If
    End Sub

    Private Class CTComparer
        Implements IComparer(Of Integer())
        Implements IEqualityComparer(Of Integer())
        Public Function Compare(ByVal aX() As Integer, ByVal aY() As Integer) As Integer Implements IComparer(Of Integer()).Compare
            Dim i As Integer = 0
            For i = 0 To aX.Length - 1
                If aX(i) <> aY(i) Then
                    Return aX(i) - aY(i)
                End If
            Next i
            Return 0
        End Function

        Public Overloads Function Equals(ByVal x() As Integer, ByVal y() As Integer) As Boolean Implements IEqualityComparer(Of Integer()).Equals
            Return Compare(x, y) = 0
        End Function

        Public Overloads Function GetHashCode(ByVal a() As Integer) As Integer Implements IEqualityComparer(Of Integer()).GetHashCode
            Dim intHashCode As Integer = 0
            Dim i As Integer = 0
            Dim aPrimes() As Integer = New Integer() {11, 17, 23, 29}
            For i = 0 To a.Length - 1
                ' Weighted sum: counts {1,2,3,4} hash to 11+34+69+116 = 230, and equal arrays get
                ' equal hashes.
                intHashCode += a(i) * aPrimes(i Mod aPrimes.Length)
            Next i
            Return intHashCode
        End Function
    End Class
End Class
End Namespace
