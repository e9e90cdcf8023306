' The tests reach the part's Friend members.
<Assembly: System.Runtime.CompilerServices.InternalsVisibleTo("Enterprise.Tests.VB")>
