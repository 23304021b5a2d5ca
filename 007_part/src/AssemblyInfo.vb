' Application.Info and CommonClass.GetProductName read these.
<Assembly: System.Reflection.AssemblyTitle("PeltaTorUpdate")>
<Assembly: System.Reflection.AssemblyCompany("")>
<Assembly: System.Reflection.AssemblyProduct("PeltaTor")>
<Assembly: System.Reflection.AssemblyVersion("7.0.0.0")>
<Assembly: System.Reflection.AssemblyFileVersion("7.0.0.0")>
