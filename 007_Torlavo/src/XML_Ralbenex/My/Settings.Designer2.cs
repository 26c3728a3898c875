/*
 * Exposes the shared MySettings.Default instance through the static Settings property, so callers
 * reach the synchronized settings object instead of creating their own.
 */
using Microsoft.VisualBasic;
using Microsoft.VisualBasic.CompilerServices;
using System.ComponentModel.Design;
using System.Diagnostics;
using System.Runtime.CompilerServices;

namespace XML_Ralbenex.My
{
	[HideModuleName]
	[DebuggerNonUserCode]
	[StandardModule]
	internal sealed class MySettingsProperty
	{
		[HelpKeyword("My.Settings")]
		internal static MySettings Settings
		{
			[MethodImpl(MethodImplOptions.NoInlining)]
			get
			{
				return MySettings.Default;
			}
		}
	}
}
