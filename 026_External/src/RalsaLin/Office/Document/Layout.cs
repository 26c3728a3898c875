/*
 * Abstract base for element layouts, holding a size and a transform and offering factories for
 * inline and floating layouts. Clone asks the concrete type for a new instance, then lets
 * CloneMembers carry the state over from the original.
 */
namespace RalsaLin.Office.Document
{
	using System.Diagnostics;
	using System.Reflection;

	using RalsaLin.Office.Document.Drawing;

	/// <summary>
	/// Represents the inline-level or floating layout information of a block or inline-level element.
	/// </summary>
	/// <remarks>
	/// Is a base class of all layout classes.
	/// </remarks>
	[DebuggerDisplay("{DebuggerDisplay,nq}")]
	public abstract class Layout
	{
		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		private Size size;

		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		private Transform transform;

		internal Layout(Size size)
		{
			this.size = size;
		}

		/// <summary>
		/// Gets or sets dimensions of an element.
		/// </summary>
		public Size Size
		{
			get
			{
				return this.size;
			}
			set
			{
				this.size = value;
			}
		}

		public abstract bool IsFloating
		{
			get;
		}

		internal Transform Transform
		{
			get
			{
				return this.transform;
			}
			set
			{
				this.transform = value;
			}
		}

		[Obfuscation]
		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		protected abstract string DebuggerDisplay
		{
			get;
		}

		public static InlineLayout Inline(Size size)
		{
			return new InlineLayout(size);
		}

		public static InlineLayout Inline(double width, double height, LengthUnit unit)
		{
			// Both dimensions use the same unit.
			Size size = new Size(width, unit, height, unit);
			return Inline(size);
		}

		public static FloatingLayout Floating(HorizontalPosition horizontalPosition,
			VerticalPosition verticalPosition, Size size)
		{
			return new FloatingLayout(horizontalPosition, verticalPosition, size);
		}

		protected abstract Layout CreateInstance();

		protected virtual void CloneMembers(Layout source)
		{
			// Size is rebuilt from the source width and height tagged as points, and the transform
			// is assigned as it is.
			this.size = new Size(source.size.Width, LengthUnit.Point, source.size.Height, LengthUnit.Point);
			this.transform = source.transform;
		}

		internal Layout Clone()
		{
			// CreateInstance runs before CloneMembers, so constructor state set by a subclass can
			// be overwritten by the copy.
			Layout instance = this.CreateInstance();
			instance.CloneMembers(this);
			return instance;
		}
	}
}
