<Assembly: Global.System.Reflection.AssemblyTitle("BraleNex")>
<Assembly: Global.System.Reflection.AssemblyDescription("Cam design: blanks, paths and motion segments, charts, NC code and CAD models")>
<Assembly: Global.System.Reflection.AssemblyCompany("Oblavio, Inc")>
<Assembly: Global.System.Reflection.AssemblyProduct("BraleNex")>
<Assembly: Global.System.Reflection.AssemblyCopyright("Copyright © Oblavio, Inc 2021")>
<Assembly: Global.System.Reflection.AssemblyVersion("2021.221.0.0")>
<Assembly: Global.System.Reflection.AssemblyFileVersion("2021.221.0.0")>
<Assembly: Global.System.Runtime.CompilerServices.InternalsVisibleTo("BraleNex.Tests")>
