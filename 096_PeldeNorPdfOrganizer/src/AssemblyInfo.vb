Imports System.Runtime.CompilerServices

' The tests of tests/096_PeldeNorPdfOrganizer.Tests drive the form's page operations directly.
<Assembly: InternalsVisibleTo("096_PeldeNorPdfOrganizer.Tests")>
