Imports System.Runtime.CompilerServices

' The VB test project reaches the description frames, which are Friend.
<Assembly: InternalsVisibleTo("Torlavo.Tests.VB")>
