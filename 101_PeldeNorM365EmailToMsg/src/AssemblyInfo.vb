' The M365 Email to MBOX Converter (part 100) reads the login dialog's fields after it closes.
<Assembly: System.Runtime.CompilerServices.InternalsVisibleTo("PeldeNor.M365EmailToMbox")>
