/*
 * Parses a space-separated border value into width, style, color and edge types. When the value is
 * not parsed, the record is left empty and its color stays white.
 */
namespace RalsaLin.Document.OpenDocument.Models
{
	internal class OdtFoBorder
	{
		public double Width { get; set; }
		public BorderStyle Style { get; set; }
		public Color Color { get; set; } = Color.White;
		public MultipleBorderTypes Types { get; set; }

		/// <summary>
		/// Only "none" is checked by name. Any value that does not split into exactly three tokens
		/// also returns defaults, with no types set. A color token that ToColor cannot read becomes
		/// Auto instead of white.
		/// </summary>
		public static OdtFoBorder Parse(string value, MultipleBorderTypes types)
		{
			if (value == "none")
			{
				return new OdtFoBorder();
			}

			string[] items = value.Split(' ');
			if (items.Length != 3)
			{
				return new OdtFoBorder();
			}

			return new OdtFoBorder
			{
				Width = items[0].ToPoint(),
				Style = items[1].ToBorderStyle(),
				Color = items[2].ToColor() ?? Color.Auto,
				Types = types,
			};
		}
	}
}
