' My Project/AssemblyInfo.vb: ProgName reads the major and minor version ("SiteTools 4.0").
Imports System.Reflection
Imports System.Runtime.InteropServices

<Assembly: AssemblyTitle("SiteTools")>
<Assembly: AssemblyProduct("SiteTools")>
<Assembly: ComVisible(False)>
<Assembly: AssemblyVersion("4.0.0.0")>
<Assembly: AssemblyFileVersion("4.0.0.0")>
<Assembly: System.Runtime.CompilerServices.InternalsVisibleTo("SiteTools4.Tests")>
