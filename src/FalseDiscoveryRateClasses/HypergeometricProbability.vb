' Computes the hypergeometric probability of a 2x2 table with fixed margins,
' (a+b)!(c+d)!(a+c)!(b+d)!/(n!a!b!c!d!), as one running product. The three loops multiply in
' (a+b)!/(a!b!), (a+c)!/c! and (c+d)!/d!. The divisors n down to b+d+1 supply (b+d)!/n!.
Namespace FalseDiscoveryRateClasses
Friend Class HypergeometricProbability

    Public Sub New()
    End Sub

    Public Shared Function pr(ByVal ct As ContingencyTable) As Double

        Dim current As Double = 1

        Dim diff As Double = 0

        Dim a As Integer = ct.getA()
        Dim b As Integer = ct.getB()
        Dim c As Integer = ct.getC()
        Dim d As Integer = ct.getD()


        Dim dDivisor As Double = a + b + c + d
        Dim dDivisorEnd As Double = b + d
        diff = a + 1
        While diff <= a + b

            current *= diff / (diff - a)
            ' Dividing as soon as the product exceeds 1 keeps it near 1, so large counts do not
            ' overflow.
            While current > 1 AndAlso dDivisor > dDivisorEnd
                current /= dDivisor
                dDivisor -= 1
            End While
            diff += 1
        End While

        diff = c + 1
        While diff <= a + c

            current *= diff
            While current > 1 AndAlso dDivisor > dDivisorEnd
                current /= dDivisor
                dDivisor -= 1
            End While
            diff += 1
        End While

        diff = d + 1
        While diff <= c + d

            current *= diff
            While current > 1 AndAlso dDivisor > dDivisorEnd
                current /= dDivisor
                dDivisor -= 1
            End While
            diff += 1
        End While

        ' A product that has underflowed to zero is returned as Double.Epsilon rather than zero.
        If current = 0 Then
            Return Double.Epsilon
        End If

        ' Example a=b=c=d=1: ×2 then ÷4 gives 0.5, ×2 gives 1, ×2 then ÷3 gives 2/3, and no
        ' divisors remain.
        While dDivisor > dDivisorEnd AndAlso current > 0

            current /= dDivisor
            If current = 0 Then
                Return Double.Epsilon
            Else
                dDivisor -= 1
            End If
        End While
        If current > 1 Then
            current = 1
        End If

        Return current

    End Function

End Class
End Namespace
