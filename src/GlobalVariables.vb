Module GlobalVariables
  'Purpose   : Program-wide state shared by the forms and modules: the current project, its
  '            folders and project type, the settings copied in by ReadSettings, and the flags
  '            that long runs poll.
  '            The names are also used unqualified, which is why this is a Module.

  '-- The current project
  ''' <summary>Full path of the current corpus research project (.crpx); "" for a new project.</summary>
  Public strCRPfile As String = ""
  ''' <summary>Schema file (in the program's folder) that the project dataset tdlCrp is made from.</summary>
  Public strSchemaFile As String = "CorpusResearchProject.xsd"
  ''' <summary>Schema file (in the program's folder) that the period dataset tdlPer is made from.</summary>
  Public strSchemaPer As String = "CorpusPeriods.xsd"
  ''' <summary>Project type: one of the values of modCsDefinitions.ProjType; 0 while none is known.</summary>
  Public intProjType As Integer = 0
  ''' <summary>Name of the project type (the Name column of the settings' ProjectType table).</summary>
  Public strProjType As String = ""
  ''' <summary>Executable (for CorpusSearch: the .jar on the classpath) of the project type's engine.</summary>
  Public strQueryExe As String = ""
  ''' <summary>Full path of the current period file.</summary>
  Public strPeriodFile As String = ""
  ''' <summary>Name of the period the file now being queried belongs to; set per file by the run.</summary>
  Public strCurrentPeriod As String = ""
  ''' <summary>Is the project locked (no synchronisation of definitions, queries and periods)?</summary>
  Public bLocked As Boolean = False
  ''' <summary>When True, the project summary is made without regenerating the hierarchy.</summary>
  Public bNoHierarchy As Boolean = False

  '-- Folders and extensions
  ''' <summary>Work directory (setting "WorkDir").</summary>
  Public strWorkDir As String = ""
  ''' <summary>The project's input (source) directory.</summary>
  Public strInputDir As String = ""
  ''' <summary>The project's output (results) directory.</summary>
  Public strOutputDir As String = ""
  ''' <summary>The project's query directory.</summary>
  Public strQueryDir As String = ""
  ''' <summary>Last used input directory, the default for a new project.</summary>
  Public strLastInputDir As String = ""
  ''' <summary>Last used output directory, the default for a new project.</summary>
  Public strLastOutputDir As String = ""
  ''' <summary>Last used query directory, the default for a new project.</summary>
  Public strLastQueryDir As String = ""
  ''' <summary>Default extension of the source (input) files, with or without the dot.</summary>
  Public strSrcExt As String = ".psdx"
  ''' <summary>Extension of the current project's source files, used when searching the input directory.</summary>
  Public strPrjSrcExt As String = ".psdx"
  ''' <summary>Extension (without the dot) of the output files made by the queries.</summary>
  Public strOutExt As String = "out"

  '-- Settings (copied from tdlSettings by ReadSettings)
  ''' <summary>Number of lines (forests) preceding a hit that are shown with it.</summary>
  Public intPrecNum As Integer = 2
  ''' <summary>Number of lines (forests) following a hit that are shown with it.</summary>
  Public intFollNum As Integer = 1
  ''' <summary>Maximum number of examples per output line; 0 or less is unlimited (setting "MaxExamples").</summary>
  Public intMaxExamples As Integer = 0
  ''' <summary>Base to which hit counts are normalised, e.g. per 1000 clauses (setting "NormSize").</summary>
  Public intNormSize As Integer = 1000
  ''' <summary>Synchronise definitions, queries and periods on exit (setting "SyncExit").</summary>
  Public bSyncExit As Boolean = False
  ''' <summary>Sort order of the project's Period table (setting "FromUntil").</summary>
  Public strFromUntil As String = ""
  ''' <summary>Sort order of the results' Period table (setting "FromUntil").</summary>
  Public strFromUntilPeriod As String = ""
  ''' <summary>Sort order of the results' Oview table (setting "FromUntil").</summary>
  Public strFromUntilOview As String = ""
  ''' <summary>Full path of the corpus language definitions file.</summary>
  Public strCrpLngFile As String = ""
  ''' <summary>Message about the software (e.g. an update) to be shown to the user.</summary>
  Public strSoftwareMsg As String = ""

  '-- Flags polled by long runs
  ''' <summary>Set by the user (Tools/Interrupt) or by HandleErr to make running loops stop.</summary>
  Public bInterrupt As Boolean = False
End Module
