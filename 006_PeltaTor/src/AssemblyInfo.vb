' The tests (tests/PeltaTorTests) reach the program's Friend classes and modules.
<Assembly: System.Runtime.CompilerServices.InternalsVisibleTo("PeltaTorTests")>

' AboutBox and CommonClass.GetProductName read these through FileVersionInfo.
<Assembly: System.Reflection.AssemblyTitle("PeltaTor")>
<Assembly: System.Reflection.AssemblyCompany("")>
<Assembly: System.Reflection.AssemblyProduct("PeltaTor")>
<Assembly: System.Reflection.AssemblyVersion("7.0.0.0")>
<Assembly: System.Reflection.AssemblyFileVersion("7.0.0.0")>
