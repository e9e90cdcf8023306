' The assembly's identity, which the first commit does not hold. Application.ProductName and
' ProductVersion read it where no program is the entry assembly (the update check compares them
' with the versions the update service lists); in the program, the program's own identity is read.
<Assembly: System.Reflection.AssemblyProduct("QUAVOVEX Create")>
<Assembly: System.Reflection.AssemblyVersion("1.0.0.0")>
