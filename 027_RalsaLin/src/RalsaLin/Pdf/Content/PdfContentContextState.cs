/*
 * Names the states a content context moves through, from page description level through text, path
 * and clipping path objects, numbered 0 to 4. Each value carries a Description attribute with a
 * spaced-out label.
 */
using System;
using System.Reflection;
using System.ComponentModel;

namespace RalsaLin.Pdf.Content
{
	[Obfuscation]
	internal enum PdfContentContextState
	{
		[Description("Page description level")]
		PageDescriptionLevel = 0,

		[Description("Type 3 font header")]
		Type3FontHeader = 1,

		[Description("Text object")]
		TextObject = 2,

		[Description("Path object")]
		PathObject = 3,

		[Description("Clipping path object")]
		ClippingPathObject = 4
	}
}
