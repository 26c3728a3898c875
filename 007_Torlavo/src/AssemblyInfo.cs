using System.Runtime.CompilerServices;

// The tests drive the printing window, whose classes are internal.
[assembly: InternalsVisibleTo("Torlavo.Tests.CS")]
