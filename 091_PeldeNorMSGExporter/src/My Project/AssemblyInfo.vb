' The tests of this add-in (tests/091_PeldeNorMSGExporter.Tests) reach its Friend modules and controls.
<Assembly: System.Runtime.CompilerServices.InternalsVisibleTo("091_PeldeNorMSGExporter.Tests")>
