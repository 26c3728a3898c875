using System.Runtime.CompilerServices;

// The tests and examples/DpeCalcul reach the part's internal calculation and screens.
[assembly: InternalsVisibleTo("Torlavo.Tests.CS")]
[assembly: InternalsVisibleTo("DpeCalcul")]
