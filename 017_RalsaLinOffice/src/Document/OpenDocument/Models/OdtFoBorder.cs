/*
 * Parses a border shorthand of width, style and color into a border carrying the side flags it is
 * given.
 */
namespace RalsaLin.Office.Document.OpenDocument.Models
{
	internal class OdtFoBorder
	{
		public Color Color { get; set; } = Color.White;
		public BorderStyle Style { get; set; }
		public MultipleBorderTypes Types { get; set; }
		public double Width { get; set; }

		/// <summary>
		/// "none", or any count other than three single-space-separated tokens, gives a default
		/// border: white, zero width, default Style and Types. "0.5pt solid #000000" splits into
		/// three. An unreadable color becomes Color.Auto.
		/// </summary>
		public static OdtFoBorder Parse(string value, MultipleBorderTypes types)
		{
			if (value == "none")
			{
				return new OdtFoBorder();
			}

			var arguments = value.Split(' ');

			if (arguments.Length != 3)
			{
				return new OdtFoBorder();
			}

			return new OdtFoBorder
			{
				Width = arguments[0].ToPoint(),
				Style = arguments[1].ToBorderStyle(),
				Color = arguments[2].ToColor() ?? Color.Auto,
				Types = types
			};
		}
	}
}
