' The tests read the collation screen's controls (Friend) as its user would.
<Assembly: System.Runtime.CompilerServices.InternalsVisibleTo("SolveRel.Tests")>
