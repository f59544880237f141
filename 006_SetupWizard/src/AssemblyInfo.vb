' The tests reach the wizard's Friend modules (code, mycon), as its screens share them.
<Assembly: System.Runtime.CompilerServices.InternalsVisibleTo("SetupWizard.Tests")>
