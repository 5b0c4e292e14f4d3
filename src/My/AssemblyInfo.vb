Imports System.Reflection
Imports System.Runtime.CompilerServices

<Assembly: AssemblyTitle("W-RepPro")>
<Assembly: AssemblyProduct("W-RepPro")>
<Assembly: AssemblyCopyright("Copyright © SolreZo")>
<Assembly: AssemblyVersion("3.0.0.0")>
<Assembly: InternalsVisibleTo("Tests")>
