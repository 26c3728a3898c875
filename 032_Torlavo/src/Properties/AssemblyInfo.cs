using System.Runtime.CompilerServices;

// The mission order's forms are internal; the tests open them as the program does.
[assembly: InternalsVisibleTo("Torlavo.Tests.CS")]
