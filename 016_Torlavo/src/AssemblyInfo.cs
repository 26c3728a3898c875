using System.Runtime.CompilerServices;

// The C# tests open 016's common windows (logs, available updates, keyboards…), which are internal.
[assembly: InternalsVisibleTo("Torlavo.Tests.CS")]
