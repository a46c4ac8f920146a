Module XmlVariables
  'Purpose   : XML state shared by the forms and modules.
  '            The names are also used unqualified, which is why this is a Module.

  ''' <summary>The forest now being queried, inside the document it was read into.</summary>
  Public ndxCurrentForest As System.Xml.XmlNode = Nothing
  ''' <summary>The teiHeader of the corpus file now being read.</summary>
  Public ndxCurrentHeader As System.Xml.XmlNode = Nothing
  ''' <summary>The metadata (MDI) of the corpus file now being read.</summary>
  Public ndxCurrentMdi As System.Xml.XmlNode = Nothing
  ''' <summary>XPath context that resolves the "tb:" extension functions and variables.</summary>
  Public conTb As New CustomContext
End Module
