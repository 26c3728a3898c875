using System;
using System.Reflection;
using System.Resources;
using System.Runtime.CompilerServices;
using System.Runtime.InteropServices;

[assembly: AssemblyDescription("")]
[assembly: AssemblyCompany("Example Company")]
[assembly: AssemblyProduct("DraviRen")]
[assembly: AssemblyCopyright("Copyright © 2021")]
[assembly: Guid("1a4fbe1d-f574-4eb6-a6f0-b1c99aed447e")]
[assembly: AssemblyFileVersion("4.0.0.0")]
[assembly: AssemblyTitle("DraviRen")]
[assembly: ComVisible(false)]
[assembly: InternalsVisibleTo("Torlavo.Tests.CS")]
[assembly: InternalsVisibleTo("Part014Triangulation")]
[assembly: InternalsVisibleTo("Part014Plan")]
