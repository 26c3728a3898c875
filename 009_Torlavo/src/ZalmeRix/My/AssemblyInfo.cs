using System.Runtime.CompilerServices;

// The tests reach ZalmeRix's internal modules and forms.
[assembly: InternalsVisibleTo("Torlavo.Tests.CS")]
