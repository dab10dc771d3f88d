Imports System
Imports System.Reflection
Imports System.Runtime.InteropServices

' General Information about an assembly is controlled through the following
' set of attributes. Change these attribute values to modify the information
' associated with an assembly.

' Review the values of the assembly attributes

<Assembly: AssemblyTitle("EvnorelMenu")>
<Assembly: AssemblyDescription("")>
<Assembly: AssemblyCompany("Elvelix")>
<Assembly: AssemblyProduct("EvnorelMenu")>
<Assembly: AssemblyCopyright("")>
<Assembly: AssemblyTrademark("")>

<Assembly: ComVisible(False)>
<Assembly: System.Runtime.CompilerServices.InternalsVisibleTo("Evnorel.Tests")>

'The following GUID is for the ID of the typelib if this project is exposed to COM
<Assembly: Guid("6f0d2d55-7c3e-4b8e-9a51-2f4c1e8b0a17")>

' Version information for an assembly consists of the following four values:
'
'      Major Version
'      Minor Version
'      Build Number
'      Revision
'
<Assembly: AssemblyVersion("1.0.0.0")>
<Assembly: AssemblyFileVersion("1.0.0.0")>
