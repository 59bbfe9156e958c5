Imports System.Reflection

' ProductName names the registry key, the help files and the .dot/.debug files beside the program.
<Assembly: AssemblyTitle("DncnetEdit")>
<Assembly: AssemblyProduct("DncnetEdit")>
<Assembly: AssemblyVersion("1.0.0.0")>
<Assembly: Runtime.CompilerServices.InternalsVisibleTo("DncnetEdit.Tests")>
