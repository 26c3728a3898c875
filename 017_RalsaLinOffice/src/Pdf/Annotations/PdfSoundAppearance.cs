using System.Diagnostics;
using RalsaLin.Office.Pdf.Content;
using RalsaLin.Office.Pdf.Objects;

namespace RalsaLin.Office.Pdf.Annotations
{
	/// <summary>
	/// Represents the settings of a sound annotation's visual appearance.
	/// </summary>
	internal sealed class PdfSoundAppearance : PdfAppearance
	{
		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		readonly PdfSoundAnnotation annotation;

		internal PdfSoundAppearance(PdfSoundAnnotation annotation) : base(annotation.Dictionary)
		{
			this.annotation = annotation;
		}

		/// <summary>
		/// Gets or sets the icon that represents the sound.
		/// </summary>
		public PdfSoundIcon Icon
		{
			get => annotation.Name;

			set
			{
				// Only a real change resizes the bounds and rebuilds the appearance.
				if (value != Icon)
				{
					annotation.Name = value;

					var bounds = annotation.Bounds;
					var size = PdfAppearanceNames.GetSize(PdfAppearanceNames.ToName(value));
					// The top-left corner stays fixed while the size follows the icon, so the
					// rectangle grows or shrinks downward.
					annotation.Bounds = PdfRectangle.Create(bounds.Left, bounds.Top - size.Height, size);
					OnChanged();
				}
			}
		}

		/// <summary>
		/// Gets or sets the sound icon color, or <c>null</c> to paint the icon in white.
		/// </summary>
		public PdfColor? Color
		{
			get => ColorCore;
			set => ColorCore = value;
		}

		/// <summary>
		/// Gets or sets the opacity (alpha constant) of the sound icon.
		/// </summary>
		public double Opacity
		{
			get => StrokeOpacityCore;
			set => StrokeOpacityCore = value;
		}

		private protected override void UpdateCore()
		{
			var icon = Icon;
			var document = Document;
			// With no icon or no owning document, the existing appearance is left untouched.
			if (icon != PdfSoundIcon.None && document != null)
			{
				// Clears the old streams before the new appearance is set.
				Clear();

				var appearanceName = PdfAppearanceNames.ToName(icon);
				// A null colour paints the icon white.
				var appearance = PdfAppearanceNames.GetAppearance(appearanceName, document, Color ?? PdfColors.White, PdfAppearanceTrigger.Normal, true);

				var opacity = Opacity;
				// Full opacity keeps the plain appearance; any other value wraps it in a
				// transparent variant.
				if (opacity != 1)
					appearance = PdfAppearanceNames.ToTransparentAppearance(appearance, opacity);

				Set(appearance);
			}
		}
	}
}
