Namespace FalseDiscoveryRateClasses
''' <summary>
''' A 2x2 table of counts: a and b in the first row, c and d in the second.
''' </summary>
Public Class ContingencyTable

    ''' <summary>
    ''' One cache for all tables, so the p-value of a table that comes back is not computed again.
    ''' </summary>
    Private Shared m_ctCache As ContingencyTableCache = New ContingencyTableCache()

    Private m_a As Integer
    Private m_b As Integer
    Private m_c As Integer
    Private m_d As Integer

    Public Sub New(ByVal a As Integer, ByVal b As Integer, ByVal c As Integer, ByVal d As Integer)
        m_a = a
        m_b = b
        m_c = c
        m_d = d
    End Sub

    Public Function getA() As Integer
        Return m_a
    End Function

    Public Function getB() As Integer
        Return m_b
    End Function

    Public Function getC() As Integer
        Return m_c
    End Function

    Public Function getD() As Integer
        Return m_d
    End Function

    ''' <summary>
    ''' Two-tailed Fisher exact test. Of all tables with the same row and column totals, the
    ''' probabilities of those no more probable than this one are summed, capped at 1. Probabilities
    ''' are compared after FalseDiscoveryRate.floor, so ties survive rounding. A table with a
    ''' negative cell gives NaN. For example, 3, 1, 1, 3 gives 34/70 = 0.485714.
    ''' </summary>
    Public Function getFisher2TailPermutationTest() As Double
        Dim dCached As Double = m_ctCache.getCachedValue(Me)
        If Not Double.IsNaN(dCached) Then
            Return dCached
        End If
        ' Negative counts (a failed count upstream) make no table.
        If m_a < 0 OrElse m_b < 0 OrElse m_c < 0 OrElse m_d < 0 Then
            Return Double.NaN
        End If

        Dim r1 As Integer = m_a + m_b
        Dim r2 As Integer = m_c + m_d
        Dim c1 As Integer = m_a + m_c
        Dim dObserved As Double = FalseDiscoveryRate.floor(HypergeometricProbability.pr(Me))
        Dim dSum As Double = 0
        Dim x As Integer
        ' x runs over every possible first cell; the other cells follow from the totals.
        For x = Math.Max(0, c1 - r2) To Math.Min(r1, c1)
            Dim dPr As Double = HypergeometricProbability.pr(New ContingencyTable(x, r1 - x, c1 - x, r2 - c1 + x))
            If FalseDiscoveryRate.floor(dPr) <= dObserved Then
                dSum += dPr
            End If
        Next x
        If dSum > 1 Then
            dSum = 1
        End If

        m_ctCache.setCachedValue(Me, dSum)
        Return dSum
    End Function
End Class
End Namespace
