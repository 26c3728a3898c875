/*
 * Exposes the assembly's title and version from AssemblyInfo. It also builds an agent-name string
 * from the major version, the full version text, a framework label and a debug suffix.
 */
using System;
using System.Diagnostics;
using System.Globalization;
using RalsaLin.Office.Pdf;

namespace RalsaLin.Office.Pdf
{
	internal static class ComponentInfo
	{
		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		private static Version VersionValue => new Version(AssemblyInfo.Version);

		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		private const String targetFramework =
			".NET Framework"
			;

		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		private static String VersionShort => VersionValue.Major.ToString(CultureInfo.InvariantCulture);

		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		private static String VersionLong
		{
			get
			{
				// Puts a dot before the last digit of the major version: major 12 gives "1.2",
				// while a one-digit major 7 gives ".7".
				var version = VersionShort;
				return version.Insert(version.Length - 1, ".");
			}
		}

		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		private const String debug = null;

		/// <summary>
		/// debug is null, and concatenating null adds nothing, so the text in parentheses ends with
		/// the framework label.
		/// </summary>
		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		internal static String AgentName => "GemBoxLtd GemBox.Pdf " + VersionLong + " (" + Version + "; " + targetFramework + debug + ")";

		public static String Title => AssemblyInfo.Title;

		public static String Version => AssemblyInfo.Version;

		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		internal const String AssemblyName = "GemBox.Pdf";
	}
}
