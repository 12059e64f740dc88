Imports System.Reflection
Imports System.Runtime.CompilerServices

' My.Application.Info reads these. ProductName is the root element of templates and vehicle
' profiles and is checked when they load.
<Assembly: AssemblyTitle("Garleno")>
<Assembly: AssemblyDescription("OBD-II car diagnostics")>
<Assembly: AssemblyCompany("Garleno")>
<Assembly: AssemblyProduct("Garleno")>
<Assembly: AssemblyCopyright("Copyright © Garleno")>
<Assembly: AssemblyVersion("5.0.1.0")>
<Assembly: AssemblyFileVersion("5.0.1.0")>
<Assembly: InternalsVisibleTo("Garleno.Tests")>
