using System.Runtime.CompilerServices;

// The tests reach SollaBex's internal modules and forms.
[assembly: InternalsVisibleTo("Torlavo.Tests.CS")]
