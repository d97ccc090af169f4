Imports System.Reflection

<Assembly: AssemblyTitle("MyCAD")>
<Assembly: AssemblyDescription("2D CAD drawing program")>
<Assembly: AssemblyProduct("MyCAD")>
<Assembly: AssemblyVersion("1.0.0.0")>
<Assembly: AssemblyFileVersion("1.0.0.0")>
