' Stand-in for Saxon's .NET API (namespace Saxon.Api, the XQuery engine the program was written
' against). No package source here serves Saxon for .NET, so this small library gives the program
' the Saxon.Api names it uses: Processor, DocumentBuilder, XQueryCompiler, XQueryExecutable,
' XQueryEvaluator, the Xdm value types, QName, StaticError and DynamicError.
' It is a plain evaluator, not a full XQuery engine. Compile checks brackets, braces, quotes and
' comments and reports them as StaticError entries with line numbers. The prolog may declare
' namespaces, variables (with a value or external) and simple functions; the query body is an
' XPath 1.0 expression, a FLWOR expression (for/let/where/return), if-then-else, some/every or a
' comma sequence of these. XPath 1.0 is evaluated by System.Xml with an XsltContext that resolves
' the query's variables and functions, and the functions registered on the Processor (the ru:
' functions). Anything else raises a DynamicError that names what is not supported.
' Nodes are System.Xml DOM nodes: DocumentBuilder wraps the node it is given, so extension
' functions see and return nodes of the same document.

''' <summary>
''' Factory for compilers and document builders; holds the extension functions that queries can
''' call.
''' </summary>
Public Class Processor
    ' Registered extension functions by "uri|localname"
    Friend ReadOnly Functions As New Dictionary(Of String, XqExtFunction)

    ''' <summary>
    ''' A new compiler for queries run by this processor.
    ''' </summary>
    Public Function NewXQueryCompiler() As XQueryCompiler
        Return New XQueryCompiler(Me)
    End Function

    ''' <summary>
    ''' A new builder that turns DOM nodes or XML readers into XdmNode context items.
    ''' </summary>
    Public Function NewDocumentBuilder() As DocumentBuilder
        Return New DocumentBuilder()
    End Function

    ''' <summary>
    ''' Makes fnThis callable from queries as the function qnName (its Uri is the namespace that the
    ''' query binds to a prefix, e.g. ru). Arguments are converted to the types of the method's
    ''' parameters (String, numbers, Boolean, XmlNode, XmlNode(), XdmValue); Optional parameters may
    ''' be left out and a ParamArray takes the remaining arguments. The result may be a String,
    ''' number, Boolean, XmlNode, XmlNode(), XdmValue, or an IEnumerable/IEnumerator of nodes (such
    ''' as SaxEnum); Nothing is the empty sequence. A second registration of a name replaces the
    ''' first.
    ''' </summary>
    Public Sub RegisterExtensionFunction(ByVal qnName As QName, ByVal fnThis As [Delegate])
        If qnName Is Nothing OrElse fnThis Is Nothing Then Throw New ArgumentNullException("qnName")
        Functions(qnName.Uri & "|" & qnName.LocalName) = New XqExtFunction(qnName.ToString(), fnThis)
    End Sub
End Class

''' <summary>
''' Turns a DOM node or an XML reader into an XdmNode.
''' </summary>
Public Class DocumentBuilder
    Friend Sub New()
    End Sub

    ''' <summary>
    ''' Wraps the node itself (no copy is made), so nodes that queries return belong to the
    ''' caller's document.
    ''' </summary>
    Public Function Build(ByVal ndxNode As XmlNode) As XdmNode
        If ndxNode Is Nothing Then Throw New ArgumentNullException("ndxNode")
        Return New XdmNode(ndxNode)
    End Function

    ''' <summary>
    ''' Loads the reader into a new XmlDocument and returns its document node.
    ''' </summary>
    Public Function Build(ByVal xrdThis As XmlReader) As XdmNode
        Dim pdxThis As New XmlDocument

        pdxThis.Load(xrdThis)
        Return New XdmNode(pdxThis)
    End Function
End Class

''' <summary>
''' A name with a namespace URI, e.g. of an external variable or an extension function.
''' </summary>
Public Class QName
    Private loc_strUri As String
    Private loc_strPrefix As String
    Private loc_strLocal As String

    ''' <summary>
    ''' A name in no namespace.
    ''' </summary>
    Public Sub New(ByVal strLocalName As String)
        Me.New("", strLocalName)
    End Sub

    ''' <summary>
    ''' A name in namespace strUri; strLexical may carry a prefix ("ru:one").
    ''' </summary>
    Public Sub New(ByVal strUri As String, ByVal strLexical As String)
        Dim intColon As Integer = strLexical.IndexOf(":"c)

        loc_strUri = If(strUri, "")
        loc_strPrefix = If(intColon < 0, "", strLexical.Substring(0, intColon))
        loc_strLocal = strLexical.Substring(intColon + 1)
    End Sub

    Public ReadOnly Property Uri As String
        Get
            Return loc_strUri
        End Get
    End Property
    Public ReadOnly Property Prefix As String
        Get
            Return loc_strPrefix
        End Get
    End Property
    Public ReadOnly Property LocalName As String
        Get
            Return loc_strLocal
        End Get
    End Property

    ''' <summary>
    ''' prefix:local, or local alone.
    ''' </summary>
    Public Overrides Function ToString() As String
        Return If(loc_strPrefix = "", loc_strLocal, loc_strPrefix & ":" & loc_strLocal)
    End Function
End Class

''' <summary>
''' An error found while compiling a query; XQueryCompiler.Compile adds each one to its ErrorList
''' and then throws the first.
''' </summary>
Public Class StaticError
    Inherits Exception

    Private loc_intLine As Integer
    Private loc_qnCode As QName

    Friend Sub New(ByVal strMessage As String, ByVal intLine As Integer, ByVal strCode As String)
        MyBase.New(strMessage)
        loc_intLine = intLine
        loc_qnCode = New QName(XqConvert.ERR_NS, "err:" & strCode)
    End Sub

    ''' <summary>
    ''' Line in the query text (first line is 1).
    ''' </summary>
    Public ReadOnly Property LineNumber As Integer
        Get
            Return loc_intLine
        End Get
    End Property
    ''' <summary>
    ''' The XQuery error code, e.g. err:XPST0003 for a syntax error.
    ''' </summary>
    Public ReadOnly Property ErrorCode As QName
        Get
            Return loc_qnCode
        End Get
    End Property
    ''' <summary>
    ''' The module the error is in: queries are compiled from text, so this is empty.
    ''' </summary>
    Public ReadOnly Property ModuleUri As String
        Get
            Return ""
        End Get
    End Property
End Class

''' <summary>
''' An error while evaluating a query, including the use of a construct this evaluator does not
''' support. Extension functions may throw it too.
''' </summary>
Public Class DynamicError
    Inherits Exception

    Private loc_intLine As Integer
    Private loc_qnCode As QName

    Public Sub New(ByVal strMessage As String)
        Me.New(strMessage, 0, "FOER0000", Nothing)
    End Sub

    Friend Sub New(ByVal strMessage As String, ByVal intLine As Integer, ByVal strCode As String, ByVal exInner As Exception)
        MyBase.New(strMessage, exInner)
        loc_intLine = intLine
        loc_qnCode = New QName(XqConvert.ERR_NS, "err:" & strCode)
    End Sub

    ''' <summary>
    ''' Line in the query text of the expression that failed (0 when unknown).
    ''' </summary>
    Public Property LineNumber As Integer
        Get
            Return loc_intLine
        End Get
        Friend Set(ByVal value As Integer)
            loc_intLine = value
        End Set
    End Property
    ''' <summary>
    ''' The XQuery error code, e.g. err:XPST0008 for an undeclared variable.
    ''' </summary>
    Public ReadOnly Property ErrorCode As QName
        Get
            Return loc_qnCode
        End Get
    End Property
End Class
