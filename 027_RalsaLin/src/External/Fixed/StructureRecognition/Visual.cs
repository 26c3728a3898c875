/*
 * Defines the base for recognized layout elements: each visual has bounds, an index and a type,
 * and produces text through ToText. VisualCollection is a Collection of visuals with First and
 * Last accessors that return null when empty, plus a recursive search that descends into
 * ContainerVisual children. VisualHelper measures how much two rectangles overlap along one axis
 * and, when they overlap, the gap between them along the other.
 */
using System;
using System.Collections.Generic;
using System.Collections.ObjectModel;
using System.Globalization;
using System.Linq;

namespace External.Fixed.StructureRecognition
{
	abstract class Visual
	{
		#region Instance Methods

		#region Constructors

		protected Visual()
		{
		}

		#endregion

		#region Methods

		public abstract string ToText();

		/// <summary>
		/// Pairs the type with the text, e.g. Text "abc".
		/// </summary>
		public override string ToString() => string.Format(CultureInfo.InvariantCulture, "{0} \"{1}\"", VisualType, ToText());

		#region Virtual

		/// <summary>
		/// Empty defaults that subclasses override as needed; TableVisual and TextVisual use
		/// Normalize to round values.
		/// </summary>
		public virtual void Invalidate()
		{
		}

		public virtual void Normalize()
		{
		}

		#endregion

		#endregion

		#endregion

		#region Instance Properties

		public Rectangle Bounds { get; set; }

		public int Index { get; set; }

		/// <summary>
		/// Defaults to the height of the bounds.
		/// </summary>
		public virtual double MinimumHeight => Bounds.Height;

		public abstract VisualType VisualType { get; }

		#endregion
	}

	sealed class VisualCollection<T> : System.Collections.ObjectModel.Collection<T> where T : Visual
	{
		#region Instance Methods

		#region Constructors

		public VisualCollection()
		{
		}

		#endregion

		#region Methods

		protected override void InsertItem(int index, T item) => base.InsertItem(index, item);

		protected override void SetItem(int index, T item) => base.SetItem(index, item);

		public IEnumerable<TDescendant> GetDescendants<TDescendant>() where TDescendant : Visual => GetDescendants<TDescendant>(this);

		/// <summary>
		/// Searches depth-first and yields each match before its own descendants. A container that
		/// also matches is yielded first and then searched, so matches at any depth are found.
		/// </summary>
		public static IEnumerable<TDescendant> GetDescendants<TDescendant>(IEnumerable<T> children) where TDescendant : Visual
		{
			foreach (var child in children)
			{
				var result = child as TDescendant;
				if (result != null)
				{
					yield return result;
				}

				var container = child as ContainerVisual;
				if (container != null)
				{
					foreach (var descendant in VisualCollection<Visual>.GetDescendants<TDescendant>(container.Children))
					{
						yield return descendant;
					}
				}
			}
		}

		public void ForEach(Action<T> action)
		{
			foreach (var child in this)
			{
				action(child);
			}
		}

		#endregion

		#endregion

		#region Instance Properties

		/// <summary>
		/// Returns null on an empty collection instead of throwing.
		/// </summary>
		public T First => Count > 0 ? this[0] : null;

		public T Last => Count > 0 ? this[Count - 1] : null;

		#endregion
	}

	static class VisualHelper
	{
		#region Class Methods

		internal static IEnumerable<Rectangle> SelectBounds<T>(this IEnumerable<T> visuals) where T : Visual
		{
			foreach (var visual in visuals)
			{
				yield return visual.Bounds;
			}
		}

		/// <summary>
		/// With horizontal true, the vertical extents (Top and Bottom) are compared; otherwise the
		/// horizontal extents. The overlap is divided by the smaller extent. For example, 0..10
		/// against 5..20 gives (10-5)/10 = 0.5, and nested ranges give 1.
		/// </summary>
		internal static double GetOverlappingRatio(Rectangle rect1, Rectangle rect2, bool horizontal)
		{
			var original = horizontal ? Math.Min(rect1.Height, rect2.Height) : Math.Min(rect1.Width, rect2.Width);

			var lowerLimit1 = horizontal ? rect1.Top : rect1.Left;
			var upperLimit1 = horizontal ? rect1.Bottom : rect1.Right;
			var lowerBound2 = horizontal ? rect2.Top : rect2.Left;
			var upperBound2 = horizontal ? rect2.Bottom : rect2.Right;

			// lower2 lower1 higher2 higher1
			if (lowerBound2 <= lowerLimit1 && lowerLimit1 <= upperBound2 && upperBound2 <= upperLimit1)
			{
				return (upperBound2 - lowerLimit1) / original;
			}

			// lower1 lower2 higher1 higher2
			if (lowerLimit1 <= lowerBound2 && lowerBound2 <= upperLimit1 && upperLimit1 <= upperBound2)
			{
				return (upperLimit1 - lowerBound2) / original;
			}

			// lower1 lower2 higher2 higher1
			if (lowerLimit1 <= lowerBound2 && lowerBound2 <= upperBound2 && upperBound2 <= upperLimit1)
			{
				return (upperBound2 - lowerBound2) / original;
			}

			// lower2 lower1 higher1 higher2
			if (lowerBound2 <= lowerLimit1 && lowerLimit1 <= upperLimit1 && upperLimit1 <= upperBound2)
			{
				return (upperLimit1 - lowerLimit1) / original;
			}

			// Ranges that do not intersect give 0.
			return 0;
		}

		/// <summary>
		/// Measures the gap along the other axis from GetOverlappingRatio, but only when the ratio
		/// is positive. For example, with vertical overlap, x ranges 0..10 and 15..30 give 5.
		/// Ranges that overlap on both axes give 0, and rectangles with no overlap give positive
		/// infinity.
		/// </summary>
		internal static double GetDistance(Rectangle rect1, Rectangle rect2, bool horizontal)
		{
			if (GetOverlappingRatio(rect1, rect2, horizontal) > 0)
			{
				// HOR : Left - Right | VER : Top - Bottom
				var lowerLimit1 = horizontal ? rect1.Left : rect1.Top;
				var upperLimit1 = horizontal ? rect1.Right : rect1.Bottom;
				var lowerBound2 = horizontal ? rect2.Left : rect2.Top;
				var upperBound2 = horizontal ? rect2.Right : rect2.Bottom;

				// lower1 upper1 lower2 upper2
				if (upperLimit1 < lowerBound2)
				{
					return lowerBound2 - upperLimit1;
				}

				// lower2 upper2 lower1 upper1
				if (upperBound2 < lowerLimit1)
				{
					return lowerLimit1 - upperBound2;
				}

				return 0;
			}
			return Double.PositiveInfinity;
		}

		#endregion
	}
}
