' The program's identity, which the first commit does not hold: the update check and the service
' messages compare its product name and version with the versions the services list.
<Assembly: System.Reflection.AssemblyProduct("QUAVOVEX Create")>
<Assembly: System.Reflection.AssemblyTitle("QUAVOVEX Create")>
<Assembly: System.Reflection.AssemblyVersion("1.0.0.0")>
<Assembly: System.Runtime.CompilerServices.InternalsVisibleTo("Enterprise.Tests.VB")>
