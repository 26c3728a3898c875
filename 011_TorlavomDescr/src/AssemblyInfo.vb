Imports System.Runtime.CompilerServices

' The VB test project and the example Part011Description reach the description frames, which are Friend.
<Assembly: InternalsVisibleTo("Torlavo.Tests.VB")>
<Assembly: InternalsVisibleTo("Part011Description")>
