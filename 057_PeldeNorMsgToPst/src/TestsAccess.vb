' The tests (tests/057_PeldeNorMsgToPst.Tests) run the program's own modules (mMain is Friend).
<Assembly: System.Runtime.CompilerServices.InternalsVisibleTo("057_PeldeNorMsgToPst.Tests")>
