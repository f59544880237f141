<Assembly: System.Runtime.CompilerServices.InternalsVisibleTo("SharedLibraries.Tests")>
