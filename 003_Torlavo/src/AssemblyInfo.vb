Imports System.Runtime.CompilerServices

' The VB test project reaches TalleFen's and MsOutlook's modules and classes, which are Friend.
<Assembly: InternalsVisibleTo("Torlavo.Tests.VB")>
