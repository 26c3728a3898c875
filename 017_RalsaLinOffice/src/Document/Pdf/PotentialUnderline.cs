/*
 * Models a drawn path that may be an underline and collects the text runs sitting on it. TryAdd
 * accepts a run only when the run lies horizontally inside the path, its slightly raised bottom is
 * near the path's top, and the path is about a tenth of the run's height. All tolerances scale
 * with the run's height.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using RalsaLin.Office.Pdf;
using RalsaLin.Office.Pdf.Content;

namespace RalsaLin.Office.Document.Pdf
{
	internal class PotentialUnderline
	{
		public PotentialUnderline( PdfPathContent path, PdfRectangle bounds )
		{
			Path = path;
			Bounds = bounds;
		}

		/// <summary>
		/// Different runs may satisfy the two ends: one run may line up with the left edge and
		/// another with the right.
		/// </summary>
		private bool IsComplete
		{
			get 
			{
				return texts.Any( text => Math.Abs( text.TextBounds.Left - Bounds.Left ) < Tolerance( text ) ) &&
				       texts.Any( text => Math.Abs( text.TextBounds.Right - Bounds.Right ) < Tolerance( text ) );
			}
		}

		public PdfPathContent Path { get; }
		public PdfRectangle Bounds { get; }
		public bool IsActualUnderline => texts.Count > 0 && IsComplete;

		public void TryAdd( PdfPageTextReader.Text text )
		{
			var tolerance = Tolerance( text );
			if( text.TextBounds.Left < Bounds.Left - tolerance || text.TextBounds.Right > Bounds.Right + tolerance )
				return;

			// For a run 20 high, the tolerance is 4 and textBottom is Bottom − 2, which must lie
			// within Top ± 4. The path height must be within 1.6 of 2, so between 0.4 and 3.6.
			var textBottom = text.TextBounds.Bottom - text.TextBounds.Height * .1; //Compensate for non alphabetical chars (eg: BUT be, have, sit, ...)
			if( textBottom > Bounds.Top + tolerance || textBottom < Bounds.Top - tolerance )
				return;

			var height = text.TextBounds.Height * .1;
			if( Math.Abs( Bounds.Height - height ) > text.TextBounds.Height * .08 )  //No underline-height
				return;

			texts.Add( text );
		}

		/// <summary>
		/// Returns false until the collected runs span the whole path, even for runs already
		/// accepted.
		/// </summary>
		public bool BelongsToUnderline( PdfPageTextReader.Text text )
		{
			return IsComplete && texts.Contains( text );
		}

		private static double Tolerance( PdfPageTextReader.Text text )
		{
			return text.TextBounds.Height * .2;
		}

		private readonly ICollection<PdfPageTextReader.Text> texts = new List<PdfPageTextReader.Text>();
	}
}
