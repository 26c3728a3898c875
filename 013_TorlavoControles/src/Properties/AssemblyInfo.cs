using System.Runtime.CompilerServices;

// The change request's service and model are internal; the tests send a request through them.
[assembly: InternalsVisibleTo("Torlavo.Tests.CS")]
