Imports System.Runtime.CompilerServices

<Assembly: InternalsVisibleTo("Torlavo.Tests.VB")>
<Assembly: InternalsVisibleTo("MelviTecExemple")>
