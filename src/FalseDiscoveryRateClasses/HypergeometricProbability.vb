Namespace FalseDiscoveryRateClasses
Friend Class HypergeometricProbability

    Public Sub New()
    End Sub

    ''' <summary>
    ''' Returns C(a+b, a) C(c+d, c) / C(n, a+c), where n = a+b+c+d. The table 1, 1, 1, 1 gives 2/3.
    ''' </summary>
    Public Shared Function pr(ByVal ct As ContingencyTable) As Double

        Dim current As Double = 1

        Dim diff As Double = 0

        Dim a As Integer = ct.getA()
        Dim b As Integer = ct.getB()
        Dim c As Integer = ct.getC()
        Dim d As Integer = ct.getD()


        Dim start3 As Double = a + b + c + d
        Dim start4 As Double = b + d
        Dim start5 As Double = a + 1
        Dim end6 As Double = a + b
        diff = start5
        While diff <= end6

            ' This loop builds (a+b)!/(a!b!). The later loops multiply in (a+c)!/c! and (c+d)!/d!.
            current *= diff / (diff - a)
            ' Divides by n, n-1, ... down to b+d+1 whenever the product exceeds 1, so it never
            ' overflows.
            While current > 1 AndAlso start3 > start4
                current /= start3
                start3 -= 1
            End While
            diff += 1
        End While

        Dim start7 As Double = c + 1
        Dim end8 As Double = a + c
        diff = start7
        While diff <= end8

            current *= diff
            While current > 1 AndAlso start3 > start4
                current /= start3
                start3 -= 1
            End While
            diff += 1
        End While

        Dim start9 As Double = d + 1
        Dim end10 As Double = c + d
        diff = start9
        While diff <= end10

            current *= diff
            While current > 1 AndAlso start3 > start4
                current /= start3
                start3 -= 1
            End While
            diff += 1
        End While

        If current = 0 Then
            ' Underflow to zero becomes the smallest positive Double, so callers never receive
            ' zero.
            Return Double.Epsilon
        End If

        While start3 > start4 AndAlso current > 0

            current /= start3
            If current = 0 Then
                Return Double.Epsilon
            Else
                start3 -= 1
            End If
        End While
        ' Caps the result at 1 so it stays a probability.
        If current > 1 Then
            current = 1
        End If

        Return current

    End Function

End Class
End Namespace
