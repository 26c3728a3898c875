using System.Runtime.CompilerServices;

// The C# tests open 016's common windows (logs, available updates, keyboards…), which are internal.
[assembly: InternalsVisibleTo("Torlavo.Tests.CS")]
// 003 (VB) builds on 016's copies of the common windows it names (the Spanish keyboard of Mdl_Clavier…).
[assembly: InternalsVisibleTo("Torlavo003")]
// 016.b's Mdl_Clavier holds the Spanish keyboard, internal here.
[assembly: InternalsVisibleTo("Torlavo016.b")]
// examples/Langue opens the language change window (internal).
[assembly: InternalsVisibleTo("LangueExemple")]
