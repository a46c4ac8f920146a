Option Explicit On
Imports System.Xml

Partial Module modMain

    Public Function GetForestLoc(ByRef ndxThis As XmlNode, ByRef strLoc As String) As Boolean
        'DESCRIPTION:   Given a current node, get its forest location, if any

        Try
            If ndxThis Is Nothing Then
                GetForestLoc = False
                Exit Function
            End If

            ' Only types 2 and 3 yield a location; all others return False.
            Select Case GlobalVariables.intProjType
                Case 2
                    If ndxThis.Name <> "forest" Then
                        GetForestLoc = False
                        Exit Function
                    End If

                    ' A missing Location attribute makes .Value throw; the Catch then returns
                    ' False and strLoc keeps its previous value.
                    strLoc = ndxThis.Attributes("Location").Value

                Case 1
                    GetForestLoc = False
                    Exit Function

                Case 3
                    If ndxThis.Name <> "s" Then
                        GetForestLoc = False
                        Exit Function
                    End If

                    strLoc = ndxThis.Attributes("id").Value
                Case 4
                    GetForestLoc = False
                    Exit Function
                Case Else
                    GetForestLoc = False
                    Exit Function
            End Select

            ' strLoc is written only on this True path, so callers must check the result before
            ' using it.
            GetForestLoc = True
        Catch ex As Exception
            HandleErr("modMain/GetForestLoc error: ", ex)
            GetForestLoc = False
        End Try
    End Function

End Module
