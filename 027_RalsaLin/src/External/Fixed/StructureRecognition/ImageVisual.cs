/*
 * A content visual that carries an image and its bounds. It has no text, so it yields an empty
 * string for text output, and it reuses the base class's top-then-left ordering.
 */
using System.Globalization;
using External.Fixed.Content;

namespace External.Fixed.StructureRecognition
{
	internal sealed class ImageVisual : ContentVisual,
		System.IComparable<ImageVisual>
	{
		public Image Image { get; private set; }

		public ImageVisual(Rectangle bounds, Image image) : base(bounds)
		{
			this.Image = image;
		}

		public override VisualType VisualType
		{
			get { return VisualType.Image; }
		}

		public override string ToText()
		{
			return string.Empty;
		}

		public override string ToString()
		{
			return string.Format(CultureInfo.InvariantCulture, "{0} {1}", this.VisualType, this.Bounds);
		}

		public int CompareTo(ImageVisual other)
		{
			return base.CompareTo(other);
		}
	}
}
