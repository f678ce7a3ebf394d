' The SDK writes no assembly attributes here (GenerateAssemblyInfo is off), so the InternalsVisibleTo
' item of the project file has no effect; the tests reach Friend members through this line.
<Assembly: System.Runtime.CompilerServices.InternalsVisibleTo("DalroVo.Tests")>
