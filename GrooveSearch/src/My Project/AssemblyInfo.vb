Imports System.Reflection
Imports System.Runtime.InteropServices

' Shown by frmAboutUs through My.Application.Info.
<Assembly: AssemblyTitle("GrooveSearch")>
<Assembly: AssemblyCompany("GrooveSearch")>
<Assembly: AssemblyProduct("GrooveSearch")>
<Assembly: AssemblyCopyright("Copyright © GrooveSearch")>
<Assembly: ComVisible(False)>
<Assembly: AssemblyVersion("1.0.0.0")>
<Assembly: AssemblyFileVersion("1.0.0.0")>

' The tests drive the forms' controls (Friend members).
<Assembly: System.Runtime.CompilerServices.InternalsVisibleTo("GrooveSearch.Tests")>
