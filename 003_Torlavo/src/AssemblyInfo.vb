Imports System.Runtime.CompilerServices

' The VB test project reaches TalleFen's and MsOutlook's modules and classes, which are Friend.
<Assembly: InternalsVisibleTo("Torlavo.Tests.VB")>
' 010's ClassEmail sends through MsOutlook's ClassMsOutlook and FormMAPI; 002's address book uses ClassMsOutlook.
<Assembly: InternalsVisibleTo("TorlavoMsOutlook010")>
<Assembly: InternalsVisibleTo("TorlavoContacts002")>
