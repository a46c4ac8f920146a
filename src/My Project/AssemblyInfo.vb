Imports System.Reflection

<Assembly: AssemblyTitle("CorpusStudio")>
<Assembly: AssemblyDescription("Workbench for corpus research projects")>
<Assembly: AssemblyProduct("CorpusStudio")>
<Assembly: AssemblyVersion("1.0.0.0")>
<Assembly: AssemblyFileVersion("1.0.0.0")>
<Assembly: System.Runtime.CompilerServices.InternalsVisibleTo("CorpusStudio.Tests")>
