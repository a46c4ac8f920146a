Module DatasetVariables
  'Purpose   : The datasets shared by the forms and modules.
  '            The names are also used unqualified, which is why this is a Module.

  ''' <summary>The current corpus research project (.crpx).</summary>
  Public tdlCrp As DataSet = Nothing
  ''' <summary>The current period file.</summary>
  Public tdlPer As DataSet = Nothing
  ''' <summary>The user's settings.</summary>
  Public tdlSettings As DataSet = Nothing
  ''' <summary>The program's own default settings.</summary>
  Public tdlSettingsI As DataSet = Nothing
  ''' <summary>The corpus language definitions (tables Lang, LangPer, LangDef).</summary>
  Public tdlCrpLng As DataSet = Nothing
  ''' <summary>The list of XQuery syntax errors.</summary>
  Public tdlQerr As DataSet = Nothing
End Module
