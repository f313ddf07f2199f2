Imports System.Runtime.CompilerServices

' The tests of tests/023_PeldeNorPdfPageInserter.Tests drive the main window directly.
<Assembly: InternalsVisibleTo("023_PeldeNorPdfPageInserter.Tests")>
