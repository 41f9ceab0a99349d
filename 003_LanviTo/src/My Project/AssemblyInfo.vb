Imports System.Reflection

' The program's assembly information, read through My.Application.Info (title, copyright line,
' version in the title and the INI file).
<Assembly: AssemblyTitle("LanviTo")>
<Assembly: AssemblyDescription("Meter billing into the accounting company")>
<Assembly: AssemblyCompany("LorveTor Corp.")>
<Assembly: AssemblyProduct("LanviTo")>
<Assembly: AssemblyCopyright("Copyright 2011-2014 LorveTor Corp. Anytown, ST USA. All Rights Reserved.")>
<Assembly: AssemblyVersion("1.0.0.0")>
<Assembly: AssemblyFileVersion("1.0.0.0")>
