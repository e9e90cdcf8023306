' The part's tests reach its Friend members (the managers' page-XML readers and My.Resources).
<Assembly: System.Runtime.CompilerServices.InternalsVisibleTo("Enterprise.Tests.VB")>
