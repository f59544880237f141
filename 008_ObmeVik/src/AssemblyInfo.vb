' The tests drive the reconnect popup's countdown (Friend controls) as its timer does.
<Assembly: System.Runtime.CompilerServices.InternalsVisibleTo("ObmeVik.Tests")>
