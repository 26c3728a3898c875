using RalsaLin.Office.Pdf.Content;
using RalsaLin.Office.Pdf.Objects;

namespace RalsaLin.Office.Pdf.Annotations
{
	/// <summary>
	/// Represents the settings of a link annotation's visual appearance.
	/// </summary>
	internal sealed class PdfLinkAppearance : PdfAppearance
	{
		/// <summary>
		/// Shares the annotation's dictionary, so border settings are written straight into the
		/// annotation.
		/// </summary>
		internal PdfLinkAppearance(PdfLinkAnnotation annotation) : base(annotation.Dictionary)
		{
		}

		/// <summary>
		/// Links draw no generated appearance, so there is nothing to rebuild.
		/// </summary>
		private protected override void UpdateCore()
		{
		}

		/// <summary>
		/// Gets or sets the width (in user space units) of the link's border.
		/// </summary>
		public double BorderWidth
		{
			get => BorderWidthCore;
			set => BorderWidthCore = value;
		}

		/// <summary>
		/// Gets or sets the style of the link's border.
		/// </summary>
		public PdfBorderStyle BorderStyle
		{
			get => BorderStyleCore;
			set => BorderStyleCore = value;
		}

		/// <summary>
		/// Gets or sets the line dash pattern of the link's border.
		/// </summary>
		public PdfLineDashPattern BorderDashPattern
		{
			get => BorderDashPatternCore;
			set => BorderDashPatternCore = value;
		}

		/// <summary>
		/// Gets or sets the color of the link's border.
		/// </summary>
		public PdfColor? BorderColor
		{
			// The border colour is held in the annotation's common colour entry.
			get => ColorCore;
			set => ColorCore = value;
		}
	}
}
