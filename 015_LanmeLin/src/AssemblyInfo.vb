' The tests reach the main form's controls (Friend) as its own handlers do.
<Assembly: System.Runtime.CompilerServices.InternalsVisibleTo("LanmeLin.Tests")>
