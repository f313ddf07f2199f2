Imports System.Runtime.CompilerServices

' The tests of tests/103_PeldeNorPdfAttachmentRemover.Tests drive the main window directly.
<Assembly: InternalsVisibleTo("103_PeldeNorPdfAttachmentRemover.Tests")>
