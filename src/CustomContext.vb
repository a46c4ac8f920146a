Imports System.Xml
Imports System.Xml.Xsl
Imports System.Xml.XPath

''' <summary>
''' XPath context with the extension functions of namespace tb (such as tb:LabelExtNum(.)) and with
''' $variables taken from ArgList. The tb prefix is declared with AddNamespace before use.
''' </summary>
Public Class CustomContext
  Inherits XsltContext

  ' Namespace of the tb extension functions
  Private Const TB_NAMESPACE As String = "http://www.norsano/letteren/xpath/tb"

  Private loc_xalThis As New XsltArgumentList   ' Values of the $variables

  Public Sub New()
    MyBase.New(New NameTable())
  End Sub

  ''' <summary>
  ''' The values of $variables: AddParam(name, "", value).
  ''' </summary>
  Public ReadOnly Property ArgList() As XsltArgumentList
    Get
      Return loc_xalThis
    End Get
  End Property

  Public Overrides Function ResolveVariable(ByVal prefix As String, ByVal name As String) As IXsltContextVariable
    Return New XPathExtensionVariable(prefix, name)
  End Function

  ''' <summary>
  ''' tb:LabelExtNum(node-set) gives XpathFunctions.LabelExtNum of the first node. Other functions
  ''' are unknown (Nothing).
  ''' </summary>
  Public Overrides Function ResolveFunction(ByVal prefix As String, ByVal name As String, _
                                            ByVal ArgTypes() As XPathResultType) As IXsltContextFunction
    If LookupNamespace(prefix) = TB_NAMESPACE AndAlso name = "LabelExtNum" Then
      Return New LabelExtNumFunction()
    End If
    Return Nothing
  End Function

  Public Overrides Function CompareDocument(ByVal baseUri As String, ByVal nextbaseUri As String) As Integer
    Return 0
  End Function

  Public Overrides Function PreserveWhitespace(ByVal node As XPathNavigator) As Boolean
    Return True
  End Function

  Public Overrides ReadOnly Property Whitespace() As Boolean
    Get
      Return True
    End Get
  End Property

  ' tb:LabelExtNum: one node-set argument, a number as result
  Private Class LabelExtNumFunction
    Implements IXsltContextFunction

    Public ReadOnly Property ArgTypes() As XPathResultType() Implements IXsltContextFunction.ArgTypes
      Get
        Return New XPathResultType() {XPathResultType.NodeSet}
      End Get
    End Property

    Public ReadOnly Property Maxargs() As Integer Implements IXsltContextFunction.Maxargs
      Get
        Return 1
      End Get
    End Property

    Public ReadOnly Property Minargs() As Integer Implements IXsltContextFunction.Minargs
      Get
        Return 1
      End Get
    End Property

    Public ReadOnly Property ReturnType() As XPathResultType Implements IXsltContextFunction.ReturnType
      Get
        Return XPathResultType.Number
      End Get
    End Property

    Public Function Invoke(ByVal xsltContext As XsltContext, ByVal args() As Object, _
                           ByVal docContext As XPathNavigator) As Object Implements IXsltContextFunction.Invoke
      Dim itThis As XPathNodeIterator   ' The node-set argument
      Dim ndxThis As XmlNode = Nothing  ' Its first node

      Try
        ' Take the first node; an empty node-set gives Nothing, and so -1
        itThis = TryCast(args(0), XPathNodeIterator)
        If itThis IsNot Nothing AndAlso itThis.MoveNext() Then
          If TypeOf itThis.Current Is IHasXmlNode Then ndxThis = CType(itThis.Current, IHasXmlNode).GetNode()
        End If
        ' XPath numbers are Doubles
        Return CDbl(New XpathFunctions().LabelExtNum(ndxThis))
      Catch ex As Exception
        HandleErr("CustomContext/LabelExtNum error: ", ex)
        Return CDbl(-1)
      End Try
    End Function
  End Class
End Class
