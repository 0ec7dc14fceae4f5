' The tests reach the program's Friend classes.
<Assembly: System.Runtime.CompilerServices.InternalsVisibleTo("GarroVo.Tests")>
