' The tests drive the program's own screens and modules, many of whose members are Friend.
<Assembly: System.Runtime.CompilerServices.InternalsVisibleTo("LanteVo.Tests")>
<Assembly: System.Reflection.AssemblyTitle("VelroVio")>
<Assembly: System.Reflection.AssemblyVersion("1.0.0.0")>
<Assembly: System.Reflection.AssemblyFileVersion("1.0.0.0")>
