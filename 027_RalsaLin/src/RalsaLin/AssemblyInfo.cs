using System;
using System.Reflection;

namespace RalsaLin {

	/// <summary>
	/// General information about an assembly is available through the assembly's attributes.
	/// </summary>
	internal static class AssemblyInfo {
		public static readonly string Title = Assembly.GetExecutingAssembly().GetName().Name;
		public static readonly string Version = Assembly.GetExecutingAssembly().GetName().Version.ToString();
	}
}
