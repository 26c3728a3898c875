/*
 * Base for leaf PDF values, fixed as non-containers, whose subclasses must define their own
 * equality and hashing.
 */
namespace RalsaLin.Pdf.Objects
{
	internal abstract class PdfBasicValue : PdfBasicObject
	{

		internal sealed override bool IsValue => true;
		internal sealed override bool IsContainer => false;
		private protected PdfBasicValue() : base() { }

		public abstract override bool Equals(object obj);
		public abstract override int GetHashCode();
	}
}
