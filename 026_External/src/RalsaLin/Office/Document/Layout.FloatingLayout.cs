/*
 * Floating layout that places an element at a horizontal and a vertical position, each measured
 * from a reference. It also carries wrapping style, wrap side, distance from text, relative
 * height, behind-text and in-cell options. Layout.Floating creates it. Cloning runs CreateInstance
 * for the positions and size, then the base and floating CloneMembers steps.
 */
using System.Diagnostics;

namespace RalsaLin.Office.Document
{
	/// <summary>
	/// Represents a floating layout information of a block or inline-level element.
	/// </summary>
	/// <remarks>
	/// If floating layout is used for layout, a host image is positioned where specified and an object appears on an exact position.
	/// </remarks>
	public sealed partial class FloatingLayout : Layout
	{
		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		private bool behindText = false;

		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		private TextWrappingStyle wrappingStyle = TextWrappingStyle.Inline;

		private HorizontalPosition horizontalPosition;

		private VerticalPosition verticalPosition;

		private WrapTextType wrapText = WrapTextType.Both;

		private Padding distanceFromText = new Padding(0.0F, LengthUnit.Point);

		private int? relativeHeight = null;

		private bool layoutInCell = false;

		public HorizontalPosition HorizontalPosition
		{
			get
			{
				return this.horizontalPosition;
			}
			set
			{
				this.horizontalPosition = value;
			}
		}

		public VerticalPosition VerticalPosition
		{
			get
			{
				return this.verticalPosition;
			}
			set
			{
				this.verticalPosition = value;
			}
		}

		public TextWrappingStyle WrappingStyle
		{
			get
			{
				return this.wrappingStyle;
			}
			set
			{
				this.wrappingStyle = value;
			}
		}

		internal bool BehindText
		{
			get
			{
				return this.behindText;
			}
			set
			{
				this.behindText = value;
			}
		}

		public WrapTextType WrapText
		{
			get
			{
				return this.wrapText;
			}
			set
			{
				this.wrapText = value;
			}
		}

		public Padding DistanceFromText
		{
			get
			{
				return this.distanceFromText;
			}
			set
			{
				this.distanceFromText = value;
			}
		}

		internal int? RelativeHeight
		{
			get
			{
				return this.relativeHeight;
			}
			set
			{
				this.relativeHeight = value;
			}
		}

		internal bool LayoutInCell
		{
			get
			{
				return this.layoutInCell;
			}
			set
			{
				this.layoutInCell = value;
			}
		}



		public override bool IsFloating
		{
			get
			{
				return true;
			}
		}

		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		protected override string DebuggerDisplay
		{
			get
			{
				// Produces text such as {Floating:{(72,Page),(100,Paragraph)},{200,50}}. Width and
				// height go through uint.Parse of their text, so they display only while they
				// print as whole non-negative numbers.
				return string.Format("{{Floating:{0},{1}}}", string.Format(
					"{{({0},{1}),({2},{3})}}", this.HorizontalPosition.Value,
					this.HorizontalPosition.RelativeFrom.ToString(), this.VerticalPosition.Value,
					this.VerticalPosition.RelativeFrom.ToString()),
					string.Format("{{{0},{1}}}", uint.Parse(
					this.Size.Width.Value.ToString()), uint.Parse(this.Size.Height.Value.ToString())));
			}
		}

		protected override Layout CreateInstance()
		{
			// The new instance gets the positions and size directly. CloneMembers then sets the
			// remaining fields and assigns the positions again.
			return new FloatingLayout(this.HorizontalPosition, this.VerticalPosition, this.Size);
		}

		protected override void CloneMembers(Layout source)
		{
			// Base members are copied first, which rebuilds Size in points. The floating fields
			// follow, with positions and padding assigned from the source as they are.
			base.CloneMembers(source);
			this.CloneMembers(source as FloatingLayout);
		}

		private void CloneMembers(FloatingLayout source)
		{
			this.behindText = source.behindText;
			this.wrappingStyle = source.wrappingStyle;
			this.HorizontalPosition = source.HorizontalPosition;
			this.VerticalPosition = source.VerticalPosition;
			this.WrapText = source.WrapText;
			this.DistanceFromText = source.DistanceFromText;
			this.RelativeHeight = source.RelativeHeight;
			this.LayoutInCell = source.LayoutInCell;
		}
	}
}
