/*
 * Fits a content object into a box, given padding, a scale condition and alignment fractions.
 * Format must run before Draw, because it computes the available size, the scale factors, the
 * overflow flag and the alignment offsets that Draw and PaddedWidth read. For example, a 100x50
 * box with padding 5 on each side leaves 90x40. Content of 180x40 under ContentTooBig gets scaleX
 * 0.5 and scaleY 1; with proportional scaling both become 0.5. That gives alignmentX = 5 + (90 -
 * 90) * X and alignmentY = 5 + (40 - 20) * Y.
 */
using System;
using System.Collections.Generic;
using RalsaLin.Office.Drawing;
using RalsaLin.Office.Pdf.Content;

namespace RalsaLin.Office.Pdf.Annotations
{
	internal sealed class PdfFormattedContentObject
	{
		private readonly IPdfContentObject obj;
		private readonly Thickness padding;
		private readonly PdfScaleCondition scaleCondition;
		private readonly bool scaleProportional;
		private readonly PdfPoint alignment;
		private readonly PdfPoint overflownAlignment;

		private PdfSize availableSize;
		private bool overflows;
		private double alignmentX;
		private double alignmentY;

		public bool IsScaled { get; private set; }
		/// <summary>
		/// Starting at 1 makes PaddedWidth and PaddedHeight report the native size plus padding
		/// before Format has run.
		/// </summary>
		private double scaleX = 1;
		private double scaleY = 1;

		internal PdfFormattedContentObject(IPdfContentObject obj, Thickness padding, PdfScaleCondition scaleCondition, bool scaleProportional, PdfPoint alignment, PdfPoint overflownAlignment)
		{
			this.obj = obj;
			this.padding = padding;
			this.scaleCondition = scaleCondition;
			this.scaleProportional = scaleProportional;
			this.alignment = alignment;
			this.overflownAlignment = overflownAlignment;
		}

		public double PaddedWidth => padding.Left + scaleX * obj.Size.Width + padding.Right;
		public double PaddedHeight => padding.Bottom + scaleY * obj.Size.Height + padding.Top;

		public void Format(PdfSize size)
		{
			// Clamping to 0 means padding wider than the box yields a zero size, which ShouldScale
			// then rejects.
			availableSize = new PdfSize(
				Math.Max(size.Width - (padding.Left + padding.Right), 0),
				Math.Max(size.Height - (padding.Bottom + padding.Top), 0));

			PdfSize objSize = obj.Size;

			if (ShouldScale(objSize, availableSize, scaleCondition))
			{
				IsScaled = true;
				overflows = false;

				scaleX = availableSize.Width / objSize.Width;
				scaleY = availableSize.Height / objSize.Height;
				// Takes the smaller factor, so the scaled content fits on both axes.
				if (scaleProportional)
					scaleX = scaleY = Math.Min(scaleX, scaleY);
			}
			else
			{
				IsScaled = false;
				scaleX = scaleY = 1;
				// Only unscaled content can overflow; scaled content is sized to the available
				// area.
				overflows = objSize.Width > availableSize.Width || objSize.Height > availableSize.Height;
			}

			// The leftover space is multiplied by the alignment fraction, and this goes negative
			// when the content overflows. The choice between alignment and overflownAlignment
			// compares the unscaled size.
			alignmentX = padding.Left + (availableSize.Width - scaleX * objSize.Width) * (objSize.Width <= availableSize.Width ? alignment : overflownAlignment).X;
			alignmentY = padding.Bottom + (availableSize.Height - scaleY * objSize.Height) * (objSize.Height <= availableSize.Height ? alignment : overflownAlignment).Y;
		}

		public void Draw(PdfContentGroup content, PdfPoint offset)
		{
			if (overflows)
			{
				// The clip is placed in a new nested group, so it only affects what is added to
				// that group. It clips to the padded area at the offset.
				content = content.Elements.AddGroup(PdfContentFormatData.Initial);
				content.Elements.AddPath(new List<PdfSubpath>
				{
					new PdfSubpath(new PdfPoint(offset.X + padding.Left, offset.Y + padding.Bottom), availableSize.Width, availableSize.Height)
				}, PdfRenderingModes.Clip);
			}

			// The translations are applied before the scale about the origin, and the object may
			// then change the matrix before drawing.
			PdfMatrix matrix = PdfMatrix.Identity;
			matrix.Translate(offset);
			matrix.Translate(alignmentX, alignmentY);
			matrix.Scale(scaleX, scaleY, 0, 0);
			obj.AdjustTransform(ref matrix);

			obj.Draw(content, ref matrix);
		}

		private static bool ShouldScale(PdfSize objSize, PdfSize availableSize, PdfScaleCondition scaleCondition)
		{
			// Zero sizes return false here, which keeps Format from dividing by zero.
			if (objSize.Width == 0 || objSize.Height == 0 || availableSize.Width == 0 || availableSize.Height == 0)
				return false;

			switch (scaleCondition)
			{
				case PdfScaleCondition.Always:
					return true;
				case PdfScaleCondition.ContentTooBig:
					return objSize.Width > availableSize.Width || objSize.Height > availableSize.Height;
				case PdfScaleCondition.ContentTooSmall:
					// Both axes must be strictly smaller for the content to be scaled up.
					return objSize.Width < availableSize.Width && objSize.Height < availableSize.Height;
				default:
					// Any other condition value means no scaling.
					return false;
			}
		}
	}
}
