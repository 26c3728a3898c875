using System.CodeDom.Compiler;
using System.ComponentModel;
using System.Diagnostics;
using System.Resources;
using System.Runtime.CompilerServices;
using Microsoft.VisualBasic;
using Microsoft.VisualBasic.CompilerServices;

namespace Torlavo.lib.WordOOO.My.Resources
{
	[GeneratedCode("System.Resources.Tools.StronglyTypedResourceBuilder", "17.0.0.0")]
	[DebuggerNonUserCode]
	[StandardModule]
	[HideModuleName]
	internal sealed class Resources
	{
		private static global::System.Resources.ResourceManager resourceMan;

		private static global::System.Globalization.CultureInfo resourceCulture;

		[EditorBrowsable(EditorBrowsableState.Advanced)]
		internal static global::System.Resources.ResourceManager ResourceManager => null;

		[EditorBrowsable(EditorBrowsableState.Advanced)]
		internal static global::System.Globalization.CultureInfo Culture
		{
			[MethodImpl(MethodImplOptions.NoInlining)]
			get
			{
				return null;
			}
			[MethodImpl(MethodImplOptions.NoInlining)]
			set
			{
			}
		}

		internal static global::System.Drawing.Bitmap case_a_cocher_bleue => null;

		internal static global::System.Drawing.Bitmap case_a_cocher_noir => null;

		internal static global::System.Drawing.Bitmap case_a_cocher_rouge => null;

		internal static global::System.Drawing.Bitmap case_a_cocher_verte => null;

		internal static global::System.Drawing.Bitmap case_a_cocher_vide => null;

		internal static global::System.Drawing.Bitmap LicenceDemonstration => null;

		internal static global::System.Drawing.Bitmap LicenceFormation => null;

		[MethodImpl(MethodImplOptions.NoInlining)]
		static Resources()
		{
		}
	}
}
