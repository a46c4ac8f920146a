' Stand-in for Saxon's XDM value types (Saxon.Api): a value is a sequence of items; an item is a
' node (a System.Xml DOM node seen through an XPathNavigator) or an atomic .NET value. See
' Processor.vb for what this library stands in for and why.

''' <summary>
''' A sequence of items (nodes and atomic values), in order. Enumerating it gives XdmItem objects.
''' </summary>
Public Class XdmValue
    Implements IEnumerable(Of XdmItem)

    Private loc_lstItems As List(Of XdmItem)

    ''' <summary>
    ''' A value of the given items; Nothing entries are left out.
    ''' </summary>
    Public Sub New(ByVal colItems As IEnumerable(Of XdmItem))
        loc_lstItems = New List(Of XdmItem)
        If colItems Is Nothing Then Exit Sub
        For Each objItem As XdmItem In colItems
            If objItem IsNot Nothing Then loc_lstItems.Add(objItem)
        Next
    End Sub

    ''' <summary>
    ''' A value of one DOM node; Nothing gives the empty sequence.
    ''' </summary>
    Public Sub New(ByVal ndxNode As XmlNode)
        loc_lstItems = New List(Of XdmItem)
        If ndxNode IsNot Nothing Then loc_lstItems.Add(New XdmNode(ndxNode))
    End Sub

    ' An item is the sequence of itself alone
    Friend Sub New()
        loc_lstItems = New List(Of XdmItem)
        If TypeOf Me Is XdmItem Then loc_lstItems.Add(CType(Me, XdmItem))
    End Sub

    ''' <summary>
    ''' Number of items.
    ''' </summary>
    Public ReadOnly Property Count As Integer
        Get
            Return loc_lstItems.Count
        End Get
    End Property

    ''' <summary>
    ''' The item at zero-based position intIndex.
    ''' </summary>
    Public Function ItemAt(ByVal intIndex As Integer) As XdmItem
        Return loc_lstItems(intIndex)
    End Function

    Public Function GetEnumerator() As IEnumerator(Of XdmItem) Implements IEnumerable(Of XdmItem).GetEnumerator
        Return loc_lstItems.GetEnumerator()
    End Function

    Private Function GetEnumerator1() As IEnumerator Implements IEnumerable.GetEnumerator
        Return loc_lstItems.GetEnumerator()
    End Function

    ''' <summary>
    ''' The items' texts (nodes as XML), separated by a space.
    ''' </summary>
    Public Overrides Function ToString() As String
        Dim arText(loc_lstItems.Count - 1) As String

        For intI As Integer = 0 To loc_lstItems.Count - 1
            arText(intI) = loc_lstItems(intI).ToString()
        Next intI
        Return String.Join(" ", arText)
    End Function
End Class

''' <summary>
''' One node or atomic value.
''' </summary>
Public MustInherit Class XdmItem
    Inherits XdmValue

    Friend Sub New()
        MyBase.New()
    End Sub

    ''' <summary>
    ''' True for an atomic value, False for a node.
    ''' </summary>
    Public MustOverride Function IsAtomic() As Boolean
End Class

''' <summary>
''' A node of a System.Xml DOM document.
''' </summary>
Public Class XdmNode
    Inherits XdmItem

    Private loc_navThis As XPathNavigator

    Friend Sub New(ByVal ndxNode As XmlNode)
        loc_navThis = ndxNode.CreateNavigator()
    End Sub

    Friend Sub New(ByVal navThis As XPathNavigator)
        loc_navThis = navThis.Clone()
    End Sub

    ' The node as XPath sees it
    Friend ReadOnly Property Navigator As XPathNavigator
        Get
            Return loc_navThis
        End Get
    End Property

    Public Overrides Function IsAtomic() As Boolean
        Return False
    End Function

    ''' <summary>
    ''' The DOM node (element, attribute, text or document) this item is.
    ''' </summary>
    Public Function GetUnderlyingXmlNode() As XmlNode
        Dim objHas As IHasXmlNode = TryCast(loc_navThis, IHasXmlNode)

        If objHas Is Nothing Then Return Nothing
        Return objHas.GetNode()
    End Function

    ''' <summary>
    ''' The node's text content (XPath string value).
    ''' </summary>
    Public ReadOnly Property StringValue As String
        Get
            Return loc_navThis.Value
        End Get
    End Property

    ''' <summary>
    ''' The node as XML text.
    ''' </summary>
    Public ReadOnly Property OuterXml As String
        Get
            Return loc_navThis.OuterXml
        End Get
    End Property

    ''' <summary>
    ''' Same as OuterXml.
    ''' </summary>
    Public Overrides Function ToString() As String
        Return loc_navThis.OuterXml
    End Function
End Class

''' <summary>
''' An atomic value: a String, Long, Double or Boolean.
''' </summary>
Public Class XdmAtomicValue
    Inherits XdmItem

    Private loc_objValue As Object

    Public Sub New(ByVal strValue As String)
        loc_objValue = If(strValue, "")
    End Sub
    Public Sub New(ByVal lngValue As Long)
        loc_objValue = lngValue
    End Sub
    Public Sub New(ByVal dblValue As Double)
        loc_objValue = dblValue
    End Sub
    Public Sub New(ByVal bValue As Boolean)
        loc_objValue = bValue
    End Sub

    ''' <summary>
    ''' The .NET value (String, Long, Double or Boolean).
    ''' </summary>
    Public ReadOnly Property Value As Object
        Get
            Return loc_objValue
        End Get
    End Property

    Public Overrides Function IsAtomic() As Boolean
        Return True
    End Function

    ''' <summary>
    ''' The value as XPath writes it: true/false, and whole numbers without decimals.
    ''' </summary>
    Public Overrides Function ToString() As String
        Return XqConvert.StringOf(loc_objValue)
    End Function
End Class
