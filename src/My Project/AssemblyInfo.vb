Imports System.Reflection
Imports System.Runtime.InteropServices

<Assembly: AssemblyTitle("MELMEZA DCS Loader")> 
<Assembly: AssemblyDescription("Loads sound files, serial number data and code into a TIU, its engine and its remote.")> 
<Assembly: AssemblyCompany("MELMEZA")> 
<Assembly: AssemblyProduct("MELMEZA DCS Loader")> 
<Assembly: AssemblyCopyright("Copyright © MELMEZA 2026")> 
<Assembly: AssemblyTrademark("")> 

<Assembly: ComVisible(False)>

<Assembly: AssemblyVersion("1.0.0.0")> 
<Assembly: AssemblyFileVersion("1.0.0.0")> 
<Assembly: System.Runtime.CompilerServices.InternalsVisibleTo("PelreVel0betaP.Tests")>
