' Stand-in for the ScintillaNET editor control (ScintillaNET.Scintilla), which frmMain uses for the
' query text (scQtext) and the definition text (scDefText). ScintillaNET cannot be had here, and its
' native editor part does not run under Mono, so this is a plain RichTextBox that offers only the
' members the program calls: Text and TextChanged (inherited), Selection (Start, Length, Text,
' BackColor) and Lines (Item, Count), whose Line has Goto, EnsureVisible and Select, and Lexing
' (LexerName, Keywords, Colorize; Lexing.vb), which colours XQuery. It does no folding.

''' <summary>
''' Text editor control: a RichTextBox without word wrap, so that each line of the text is one line
''' on the screen and line numbers match those that error messages give.
''' </summary>
Public Class Scintilla
    Inherits RichTextBox

    Private loc_objSelection As Selection
    Private loc_objLines As LineCollection
    Private loc_objLexing As Lexing

    Public Sub New()
        MyBase.New()
        Me.WordWrap = False
        Me.AcceptsTab = True
        Me.DetectUrls = False
        Me.Font = New Font(FontFamily.GenericMonospace, 9.0!)
        loc_objSelection = New Selection(Me)
        loc_objLines = New LineCollection(Me)
        loc_objLexing = New Lexing(Me)
    End Sub

    ''' <summary>
    ''' The lexer that colours the text, with its keyword lists.
    ''' </summary>
    Public ReadOnly Property Lexing() As Lexing
        Get
            Return loc_objLexing
        End Get
    End Property

    ''' <summary>
    ''' The current selection (or the caret, when its length is 0).
    ''' </summary>
    Public ReadOnly Property Selection() As Selection
        Get
            Return loc_objSelection
        End Get
    End Property

    ''' <summary>
    ''' The lines of the text, counted from 0.
    ''' </summary>
    Public Shadows ReadOnly Property Lines() As LineCollection
        Get
            Return loc_objLines
        End Get
    End Property

    ''' <summary>
    ''' The text lines as the RichTextBox holds them, without line ends.
    ''' </summary>
    Friend ReadOnly Property TextLines() As String()
        Get
            Return MyBase.Lines
        End Get
    End Property
End Class

''' <summary>
''' The selection of a Scintilla control: it reads and changes the RichTextBox selection.
''' </summary>
Public Class Selection
    Private loc_objOwner As Scintilla

    Friend Sub New(ByVal objOwner As Scintilla)
        loc_objOwner = objOwner
    End Sub

    ''' <summary>
    ''' Character position where the selection starts; setting it moves the caret there.
    ''' </summary>
    Public Property Start() As Integer
        Get
            Return loc_objOwner.SelectionStart
        End Get
        Set(ByVal value As Integer)
            loc_objOwner.SelectionStart = Math.Max(0, Math.Min(value, loc_objOwner.TextLength))
        End Set
    End Property

    ''' <summary>
    ''' Number of characters selected.
    ''' </summary>
    Public Property Length() As Integer
        Get
            Return loc_objOwner.SelectionLength
        End Get
        Set(ByVal value As Integer)
            loc_objOwner.SelectionLength = Math.Max(0, value)
        End Set
    End Property

    ''' <summary>
    ''' The selected text; setting it replaces the selection and leaves the caret after the new text.
    ''' </summary>
    Public Property Text() As String
        Get
            Return loc_objOwner.SelectedText
        End Get
        Set(ByVal value As String)
            loc_objOwner.SelectedText = value
        End Set
    End Property

    ''' <summary>
    ''' Background colour of the selected text, used to mark a line.
    ''' </summary>
    Public Property BackColor() As Color
        Get
            Return loc_objOwner.SelectionBackColor
        End Get
        Set(ByVal value As Color)
            loc_objOwner.SelectionBackColor = value
        End Set
    End Property
End Class

''' <summary>
''' The lines of a Scintilla control.
''' </summary>
Public Class LineCollection
    Private loc_objOwner As Scintilla

    Friend Sub New(ByVal objOwner As Scintilla)
        loc_objOwner = objOwner
    End Sub

    ''' <summary>
    ''' Line number [intIndex], counted from 0.
    ''' </summary>
    Default Public ReadOnly Property Item(ByVal intIndex As Integer) As Line
        Get
            If intIndex < 0 OrElse intIndex >= Count Then
                Throw New ArgumentOutOfRangeException("intIndex", intIndex, "No such line")
            End If
            Return New Line(loc_objOwner, intIndex)
        End Get
    End Property

    ''' <summary>
    ''' Number of lines; an empty text has one (empty) line.
    ''' </summary>
    Public ReadOnly Property Count() As Integer
        Get
            Return Math.Max(1, loc_objOwner.TextLines.Length)
        End Get
    End Property
End Class

''' <summary>
''' One line of a Scintilla control.
''' </summary>
Public Class Line
    Private loc_objOwner As Scintilla
    Private loc_intIndex As Integer

    Friend Sub New(ByVal objOwner As Scintilla, ByVal intIndex As Integer)
        loc_objOwner = objOwner
        loc_intIndex = intIndex
    End Sub

    ''' <summary>
    ''' Character position of the first character of this line.
    ''' </summary>
    Private Function StartPosition() As Integer
        Return Math.Max(0, loc_objOwner.GetFirstCharIndexFromLine(loc_intIndex))
    End Function

    ''' <summary>
    ''' Number of characters on this line, without the line end.
    ''' </summary>
    Private Function TextLength() As Integer
        Dim arLines As String() = loc_objOwner.TextLines
        If loc_intIndex >= arLines.Length Then Return 0
        Return arLines(loc_intIndex).TrimEnd(ControlChars.Cr).Length
    End Function

    ''' <summary>
    ''' Put the caret at the start of this line.
    ''' </summary>
    Public Sub [Goto]()
        loc_objOwner.Select(StartPosition(), 0)
    End Sub

    ''' <summary>
    ''' Scroll the control so that this line can be seen; the selection stays as it was.
    ''' </summary>
    Public Sub EnsureVisible()
        Dim intSelStart As Integer = loc_objOwner.SelectionStart
        Dim intSelLength As Integer = loc_objOwner.SelectionLength
        loc_objOwner.Select(StartPosition(), 0)
        loc_objOwner.ScrollToCaret()
        loc_objOwner.Select(intSelStart, intSelLength)
    End Sub

    ''' <summary>
    ''' Select the whole text of this line.
    ''' </summary>
    Public Sub [Select]()
        loc_objOwner.Select(StartPosition(), TextLength())
    End Sub
End Class
