Module modXML
  ' Purpose:   Escaping and unescaping text for XML.
  '            The names are also used qualified (modXML.XmlString), which is why this is a Module.

  ''' <summary>
  ''' Escapes the characters that cannot stand as they are in an XML attribute value or text:
  ''' &amp;, &lt;, &gt; and the double quote. Example: a&lt;b becomes a&amp;lt;b.
  ''' </summary>
  Public Function XmlString(ByVal strIn As String) As String
    Try
      If (strIn Is Nothing) Then Return ""
      ' The ampersand goes first, so the entities made below are not escaped again
      strIn = strIn.Replace("&", "&amp;")
      strIn = strIn.Replace("<", "&lt;")
      strIn = strIn.Replace(">", "&gt;")
      strIn = strIn.Replace("""", "&quot;")
      Return strIn
    Catch ex As Exception
      HandleErr("modXML/XmlString error: ", ex)
      Return ""
    End Try
  End Function

  ''' <summary>
  ''' Turns the XML entities &amp;lt; &amp;gt; &amp;quot; &amp;apos; and &amp;amp; back into the characters.
  ''' </summary>
  Public Function XmlUnescape(ByVal strIn As String) As String
    Try
      If (strIn Is Nothing) Then Return ""
      strIn = strIn.Replace("&lt;", "<")
      strIn = strIn.Replace("&gt;", ">")
      strIn = strIn.Replace("&quot;", """")
      strIn = strIn.Replace("&apos;", "'")
      ' The ampersand goes last, so "&amp;lt;" gives "&lt;" and not "<"
      strIn = strIn.Replace("&amp;", "&")
      Return strIn
    Catch ex As Exception
      HandleErr("modXML/XmlUnescape error: ", ex)
      Return ""
    End Try
  End Function
End Module
