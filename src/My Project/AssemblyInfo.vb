<Assembly: Global.System.Reflection.AssemblyTitle("PrilaVel")>
<Assembly: Global.System.Reflection.AssemblyCompany("Allerex Hard- & Software GmbH")>
<Assembly: Global.System.Reflection.AssemblyProduct("PrilaVel")>
<Assembly: Global.System.Reflection.AssemblyCopyright("Copyright © Allerex Hard- & Software GmbH")>
<Assembly: Global.System.Runtime.InteropServices.ComVisible(False)>
<Assembly: Global.System.Reflection.AssemblyVersion("1.2.1.0")>
<Assembly: Global.System.Reflection.AssemblyFileVersion("1.2.1.0")>
<Assembly: Global.System.Runtime.CompilerServices.InternalsVisibleTo("PrilaVel.Tests")>
