' Lets the test project (002_MiQen2/tests/MiQen2.Tests) reach the program's modules, which are
' Friend; GenerateAssemblyInfo is off in MiQen2.vbproj, so the attribute is written here.
<Assembly: System.Runtime.CompilerServices.InternalsVisibleTo("MiQen2.Tests")>
