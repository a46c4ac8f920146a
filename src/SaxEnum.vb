' Enumerates an array of XmlNode values as Saxon XdmValue objects through IEnumerator. The
' constructor wraps each node up front into lstValues and records the count. MoveNext and Reset
' then only move an index over that list, and Current reads from it.
Imports System.Xml
Imports Saxon.Api

Public Class SaxEnum
    Implements IEnumerator

    Private intSize As Integer = 0
    Private intCurrent As Integer = -1
    Private ndThis As XmlNode = Nothing
    Private arList As ArrayList = New ArrayList()

    Private lstValues As List(Of XdmValue) = New List(Of XdmValue)

    Public ReadOnly Property Current() As Object Implements IEnumerator.Current
        Get
            Try
                ' Before the first MoveNext, after the last element, or for an empty input,
                ' Current yields Nothing instead of throwing.
                If intCurrent >= 0 AndAlso intSize > 0 AndAlso intCurrent < intSize Then
                    Return Me.lstValues(intCurrent)
                Else
                    Return Nothing
                End If
            Catch e As Exception
                Throw New InvalidOperationException()
            End Try

        End Get
    End Property

    Public Function MoveNext() As Boolean Implements IEnumerator.MoveNext
        intCurrent += 1
        ' The index keeps rising past the end, so once this returns False, later calls also return
        ' False until Reset.
        Return intCurrent < intSize
    End Function

    Public Sub Reset() Implements IEnumerator.Reset
        intCurrent = -1
    End Sub

    Public Sub New(ByRef arThis() As XmlNode)

        Try
            If arThis Is Nothing Then
                intSize = 0
            Else
                With Me

                    Dim i As Integer = 0
                    For i = 0 To UBound(arThis)
                        .lstValues.Add(New XdmValue(arThis(i)))

                    Next i
                    .intSize = .lstValues.Count
                    .intCurrent = -1
                End With
            End If
        Catch e As Exception

            Call HandleErr("colSax/New error: ", e)

        End Try

    End Sub

End Class
