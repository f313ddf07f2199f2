' The Exchange Mailbox to MBOX Converter (part 001) reads the login dialog's fields after it closes.
<Assembly: System.Runtime.CompilerServices.InternalsVisibleTo("PeldeNor.ExchangeToMbox")>
