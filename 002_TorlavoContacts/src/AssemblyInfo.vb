Imports System.Runtime.CompilerServices

' The VB test project opens the address book window, which is Friend.
<Assembly: InternalsVisibleTo("Torlavo.Tests.VB")>
