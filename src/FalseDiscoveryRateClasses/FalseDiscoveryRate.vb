' Holds a shared Random instance for callers, and a helper that rounds a Double to six significant
' digits.
Namespace FalseDiscoveryRateClasses
Public Class FalseDiscoveryRate

    Private Shared m_rndGenerator As Random = New Random()

    Public Sub New()

    End Sub

    Public Shared ReadOnly Property RandomGenerator() As Random
        Get
            Return m_rndGenerator
        End Get
    End Property

    Public Shared Function floor(ByVal x As Double) As Double
        Dim strFormatted As String = x.ToString("e5")
        Dim tokens() As String = strFormatted.Split(New [Char]() {"e"c})
        Dim dMantissa As Double = Double.Parse(tokens(0))
        ' Example: 123.456789 formats as 1.23457e+002, the mantissa reparses to 1.23457, and the
        ' rebuilt string parses back to 123.457.
        strFormatted = CStr(dMantissa) & "e" & tokens(1)
        Dim dValue As Double = Double.Parse(strFormatted)
        Return dValue
    End Function
End Class
End Namespace
