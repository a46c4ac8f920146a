Namespace FalseDiscoveryRateClasses
Public Class Map(Of K, V)
    Inherits Dictionary(Of K, V)

    Private m_lKeys As List(Of K) = Nothing

    ''' <summary>
    ''' Rebuilt only when the keys change. Otherwise the same list instance is returned.
    ''' </summary>
    Public ReadOnly Property KeyList() As List(Of K)
        Get
            If m_lKeys Is Nothing OrElse m_lKeys.Count <> Keys.Count OrElse Not m_lKeys.TrueForAll(AddressOf ContainsKey) Then
                m_lKeys = New List(Of K)(Keys)
            End If
            Return m_lKeys
        End Get
    End Property

    Public Sub New(ByVal comp As IEqualityComparer(Of K))
        MyBase.New(comp)
    End Sub

    Public Sub New()
    End Sub
End Class
End Namespace
