' The tests call the update rules (Friend) as the program does.
<Assembly: System.Runtime.CompilerServices.InternalsVisibleTo("EvteLin.Tests")>
