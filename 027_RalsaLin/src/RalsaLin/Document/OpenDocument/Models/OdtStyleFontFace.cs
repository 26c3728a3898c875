/*
 * Holds a font face declaration's name, family, generic family, pitch and charset as unparsed
 * strings.
 */
namespace RalsaLin.Document.OpenDocument.Models
{
	internal class OdtStyleFontFace
	{
		public string FontCharset { get; set; }
		public string FontFamily { get; set; }
		public string FontFamilyGeneric { get; set; }
		public string FontName { get; set; }
		public string FontPitch { get; set; }
	}
}
