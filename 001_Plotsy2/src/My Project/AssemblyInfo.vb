' My Project/AssemblyInfo.vb: frmAbout and the About menu read these through My.Application.Info.
Imports System.Reflection

<Assembly: AssemblyTitle("Plotsy")>
<Assembly: AssemblyDescription("Graphs of yield tables and other text data")>
<Assembly: AssemblyProduct("Plotsy 2")>
<Assembly: AssemblyVersion("2.0.0.0")>
<Assembly: Runtime.CompilerServices.InternalsVisibleTo("Plotsy2.Tests")>
