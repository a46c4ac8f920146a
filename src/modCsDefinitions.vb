Module modCsDefinitions
  'Purpose   : Definitions shared by the forms and modules.

  ''' <summary>
  ''' The project types, as held by GlobalVariables.intProjType. The numbers are those the code
  ''' tests: 1 bracketed .psd text, 2 psdx (forest/eTree/eLeaf), 3 Negra (s/t/nt).
  ''' </summary>
  Public Enum ProjType
    psd = 1
    psdx = 2
    negra = 3
    tbau = 4
    opcmd = 5
    fs = 6
  End Enum
End Module
