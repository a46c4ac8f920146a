' Part of the ScintillaNET stand-in (see Scintilla.vb): the lexing members that frmMain calls for
' syntax colouring (Lexing.LexerName, Lexing.Keywords, Lexing.Colorize). Only the lexer "xquery" is
' known: it colours (: comments :), "strings" and 'strings', the keywords of list 0 and the
' functions of list 1. Any other lexer name ("" included) shows the text in one colour.

Imports System.Text.RegularExpressions

''' <summary>
''' The lexer of a Scintilla control and its keyword lists. The colours follow each change of the
''' text while a lexer is set.
''' </summary>
Public Class Lexing
    Private loc_objOwner As Scintilla
    Private loc_strLexer As String = ""
    Private loc_objKeywords As New KeywordCollection
    Private loc_bBusy As Boolean = False

    Friend Sub New(ByVal objOwner As Scintilla)
        loc_objOwner = objOwner
        AddHandler loc_objOwner.TextChanged, AddressOf OwnerTextChanged
    End Sub

    ''' <summary>
    ''' Name of the lexer ("xquery"), or "" for none.
    ''' </summary>
    Public Property LexerName() As String
        Get
            Return loc_strLexer
        End Get
        Set(ByVal value As String)
            loc_strLexer = If(value, "").ToLowerInvariant()
        End Set
    End Property

    ''' <summary>
    ''' The keyword lists: 0 keywords, 1 functions; each a list of words divided by spaces.
    ''' </summary>
    Public ReadOnly Property Keywords() As KeywordCollection
        Get
            Return loc_objKeywords
        End Get
    End Property

    ''' <summary>
    ''' Colours the whole text for the current lexer.
    ''' </summary>
    Public Sub Colorize()
        Dim intStart As Integer = loc_objOwner.SelectionStart
        Dim intLength As Integer = loc_objOwner.SelectionLength

        If loc_bBusy Then Exit Sub
        loc_bBusy = True
        Try
            ' Everything in the normal colour first
            loc_objOwner.SelectAll()
            loc_objOwner.SelectionColor = loc_objOwner.ForeColor
            If loc_strLexer = "xquery" Then
                Paint(Words(loc_objKeywords(0)), Color.Blue)
                Paint(Words(loc_objKeywords(1)), Color.DarkCyan)
                Paint("""[^""]*""|'[^']*'", Color.Brown)
                Paint("\(:.*?:\)", Color.Green)
            End If
        Finally
            loc_objOwner.Select(intStart, intLength)
            loc_bBusy = False
        End Try
    End Sub

    ' A pattern that matches any of the words in strList as a whole word
    Private Function Words(ByVal strList As String) As String
        Dim arWord() As String = strList.Split(New Char() {" "c}, StringSplitOptions.RemoveEmptyEntries)
        If arWord.Length = 0 Then Return ""
        Return "(?<![\w:-])(" & String.Join("|", Array.ConvertAll(arWord, Function(s) Regex.Escape(s))) & ")(?![\w:-])"
    End Function

    ' Give every match of strPattern the colour colThis
    Private Sub Paint(ByVal strPattern As String, ByVal colThis As Color)
        If strPattern = "" Then Exit Sub
        For Each mtThis As Match In Regex.Matches(loc_objOwner.Text, strPattern, RegexOptions.Singleline)
            loc_objOwner.Select(mtThis.Index, mtThis.Length)
            loc_objOwner.SelectionColor = colThis
        Next
    End Sub

    Private Sub OwnerTextChanged(ByVal sender As Object, ByVal e As EventArgs)
        If loc_strLexer <> "" Then Colorize()
    End Sub
End Class

''' <summary>
''' The keyword lists of a lexer, by number; a list not set is "".
''' </summary>
Public Class KeywordCollection
    Private loc_dicList As New System.Collections.Generic.Dictionary(Of Integer, String)

    Default Public Property Item(ByVal intIndex As Integer) As String
        Get
            If loc_dicList.ContainsKey(intIndex) Then Return loc_dicList(intIndex)
            Return ""
        End Get
        Set(ByVal value As String)
            loc_dicList(intIndex) = If(value, "")
        End Set
    End Property
End Class
