' The statistics job's test reads the window's cube and the table it was built over.
<Assembly: System.Runtime.CompilerServices.InternalsVisibleTo("047_PeldeNorTeamTimeSheetOLAPManager.Tests")>
