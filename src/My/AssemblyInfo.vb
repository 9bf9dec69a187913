Imports System.Reflection

<Assembly: AssemblyTitle("NordeNia")>
<Assembly: AssemblyDescription("Drawings on video stills, exported as video")>
<Assembly: AssemblyCompany("CyvoLix")>
<Assembly: AssemblyProduct("NordeNia")>
<Assembly: AssemblyCopyright("Copyright © CyvoLix 2026")>
<Assembly: AssemblyVersion("1.0.0.0")>
<Assembly: AssemblyFileVersion("1.0.0.0")>
