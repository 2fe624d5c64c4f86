' My Project/AssemblyInfo.vb: the tests reach the modules' Friend members.
Imports System.Reflection
Imports System.Runtime.CompilerServices
Imports System.Runtime.InteropServices

<Assembly: AssemblyTitle("TIPSY")>
<Assembly: AssemblyProduct("TIPSY")>
<Assembly: ComVisible(False)>
<Assembly: AssemblyVersion("1.0.0.0")>
<Assembly: AssemblyFileVersion("1.0.0.0")>
<Assembly: InternalsVisibleTo("TIPSY.Tests")>
