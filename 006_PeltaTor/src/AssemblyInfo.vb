' The tests (tests/PeltaTorTests) reach the program's Friend classes and modules.
<Assembly: System.Runtime.CompilerServices.InternalsVisibleTo("PeltaTorTests")>
