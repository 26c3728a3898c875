/*
 * Field appearance that exposes Orientation and reads DA and Q with inheritance, falling back to
 * ancestor fields, while writes defer to the base appearance.
 */
using System.Diagnostics;
using RalsaLin.Pdf.Annotations;
using RalsaLin.Pdf.Objects;

namespace RalsaLin.Pdf.Forms
{
	internal abstract class PdfFieldAppearance : PdfAppearance
	{
		private protected PdfFieldAppearance(PdfField field)
			: base(field.Dictionary)
		{
		}

		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		private protected virtual PdfField Field
		{
			get { return (PdfField)Annotation; }
		}

		public int Orientation
		{
			get
			{
				return OrientationCore;
			}
			set
			{
				OrientationCore = value;
			}
		}

		internal sealed override PdfString DA
		{
			get { return (PdfString)Field.GetInheritableValue(DAEntryInfo); }
			set { base.DA = value; }
		}

		internal sealed override int? Q
		{
			// Yields null when no dictionary on the chain has a Q entry.
			get { return ((PdfInteger)Field.GetInheritableValue(QEntryInfo))?.Value; }
			set { base.Q = value; }
		}
	}
}
