Imports System.Runtime.CompilerServices

' The tests of tests/092_PeldeNorPdfProtect.Tests drive the main window and the options dialog directly.
<Assembly: InternalsVisibleTo("092_PeldeNorPdfProtect.Tests")>
