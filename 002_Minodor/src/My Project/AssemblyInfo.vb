' Assembly attributes of Minodor; My.Application.Info reads title, copyright and version from here.
Imports System.Reflection
Imports System.Runtime.InteropServices

<Assembly: AssemblyTitle("Minodor")>
<Assembly: AssemblyDescription("Minodor")>
<Assembly: AssemblyCompany("Minodor")>
<Assembly: AssemblyProduct("Minodor")>
<Assembly: AssemblyCopyright("Copyright © Minodor 2023")>
<Assembly: AssemblyTrademark("")>

<Assembly: ComVisible(False)>

'Die folgende GUID bestimmt die ID der Typbibliothek, wenn dieses Projekt für COM verfügbar gemacht wird.
<Assembly: Guid("84fa148f-f7f9-45fe-bc44-c899d9fd1eeb")>

<Assembly: AssemblyVersion("1.0.0.0")>
<Assembly: AssemblyFileVersion("1.0.0.0")>

' The tests drive the forms through their default instances and controls.
<Assembly: System.Runtime.CompilerServices.InternalsVisibleTo("Minodor.Tests")>
