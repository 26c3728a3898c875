Imports System.Runtime.CompilerServices

' The VB test project and the example reach the transfer module and the forms, which are Friend.
<Assembly: InternalsVisibleTo("Torlavo.Tests.VB")>
<Assembly: InternalsVisibleTo("Part012Transfert")>
