' The tests reach the program's Friend modules (Code, mycon) and forms' members.
<Assembly: System.Runtime.CompilerServices.InternalsVisibleTo("MaxBarcodePrinting.Tests")>
