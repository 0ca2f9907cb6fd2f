' The program's modules and forms are Friend; the suite's tests drive them.
<Assembly: System.Runtime.CompilerServices.InternalsVisibleTo("Suite.Tests")>
