' Resolves XPath variable references against the argument list of a CustomContext, and reads the
' number after the last hyphen in an eTree node's Label attribute. The two classes share no state.
Imports System.Xml
Imports System.Xml.Xsl
Imports System.Xml.XPath

Public Class XPathExtensionVariable
    Implements IXsltContextVariable
    Private m_Prefix As String
    Private m_VarName As String

    Sub New(ByVal Prefix As String, ByVal VarName As String)
        m_Prefix = Prefix
        m_VarName = VarName
    End Sub

    Public Function Evaluate(ByVal Context As XsltContext) As Object Implements IXsltContextVariable.Evaluate
        ' The cast throws unless the expression is evaluated with a CustomContext.
        With CType(Context, CustomContext).ArgList
            '//THIS retuns the value within the argument list
            Return .GetParam(m_VarName, m_Prefix)
        End With
    End Function

    Public ReadOnly Property IsLocal() As Boolean Implements IXsltContextVariable.IsLocal
        Get
            Return False
        End Get
    End Property
    Public ReadOnly Property IsParam() As Boolean Implements IXsltContextVariable.IsParam
        Get
            Return False
        End Get
    End Property
    Public ReadOnly Property VariableType() As System.Xml.XPath.XPathResultType Implements IXsltContextVariable.VariableType
        Get
            Return XPathResultType.Any
        End Get
    End Property
End Class

Public Class XpathFunctions
    Function LabelExtNum(ByRef ndxThis As System.Xml.XmlNode) As Integer
        '//given a node, this function returns a -1 if the label has no numeric extension. Otherwise, it returns the index number of the node

        Try
            If ndxThis Is Nothing Then Return -1
            If ndxThis.Name <> "eTree" Then Return -1
            If ndxThis.Attributes("Label") Is Nothing Then Return -1
            Dim thisLabel As String = ndxThis.Attributes("Label").Value
            Dim thisNum As String
            ' For example, "Node-12" gives 5 here, Mid yields "12" and 12 is returned, while
            ' "Node" gives 0 and falls through to -1.
            Dim thisLoc As Integer = InStrRev(thisLabel, "-")
            If thisLoc > 0 Then
                thisNum = Mid(thisLabel, thisLoc + 1)
                ' IsNumeric also accepts values such as "1.5", which CInt rounds to an Integer.
                If IsNumeric(thisNum) Then
                    Return CInt(thisNum)
                End If
            End If
            Return -1
        Catch ex As Exception
            modUtil.HandleErr("XpathExt/LabelExtNum error: ", ex)
            Return -1
        End Try
    End Function
End Class
