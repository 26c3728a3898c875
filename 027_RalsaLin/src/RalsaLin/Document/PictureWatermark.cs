// Used by HeaderFooter.LoadWatermark: a picture drawn behind the text of the pages, centred on the
// margins, optionally washed out.
namespace RalsaLin.Document
{
	using RalsaLin.Document.Drawing;

	public class PictureWatermark : Watermark
	{
		// Washout is brightness 0.7 with contrast -0.7, as HeaderFooter.LoadWatermark recognises it.
		private const float WashoutBrightness = 0.7f;
		private const float WashoutContrast = -0.7f;

		private readonly Picture picture;

		/// <summary>Wraps a picture that already exists, so no defaults are applied to it.</summary>
		internal PictureWatermark(DocumentModel document, Picture picture)
		{
			Document = document;
			this.picture = picture;
		}

		/// <summary>Whether the picture is washed out (lightened and low in contrast).</summary>
		public bool Washout
		{
			get { return picture.Brightness == WashoutBrightness && picture.Contrast == WashoutContrast; }
			set
			{
				picture.Brightness = value ? WashoutBrightness : 0;
				picture.Contrast = value ? WashoutContrast : 0;
			}
		}

		internal override Shape Shape
		{
			get { return picture; }
		}

		/// <summary>A picture keeps the size it was given, so there is nothing to update.</summary>
		internal override void UpdateBeforeSave()
		{
		}
	}
}
