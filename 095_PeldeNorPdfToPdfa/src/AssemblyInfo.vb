Imports System.Runtime.CompilerServices

' The tests of tests/095_PeldeNorPdfToPdfa.Tests drive the main window and the level dialog directly.
<Assembly: InternalsVisibleTo("095_PeldeNorPdfToPdfa.Tests")>
