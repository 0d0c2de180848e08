' The tests drive the program's own screens and modules, many of whose members are Friend.
<Assembly: System.Runtime.CompilerServices.InternalsVisibleTo("LanteVo.Tests")>
