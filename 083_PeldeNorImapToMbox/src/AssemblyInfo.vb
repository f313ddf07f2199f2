' The login dialog's fields (Friend, as the designer declares them) are read by the program that
' shows it.
<Assembly: System.Runtime.CompilerServices.InternalsVisibleTo("PeldeNor.ImapToEml")>
