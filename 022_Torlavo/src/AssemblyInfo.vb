Imports System.Runtime.CompilerServices

' The VB test project reaches the updater's windows and state, which are Friend.
<Assembly: InternalsVisibleTo("Torlavo.Tests.VB")>
