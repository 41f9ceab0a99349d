' Lets tests/LanviTo.Tests reach the program's Friend modules and forms (GenerateAssemblyInfo is off).
<Assembly: System.Runtime.CompilerServices.InternalsVisibleTo("LanviTo.Tests")>
