namespace External.Rendering.DocumentObjectModel.Tables
{
	using System.Collections.Generic;
	using System.Diagnostics;

	/// <summary>
	/// Represents the borders of a table.
	/// </summary>
	internal sealed class TableBorders : CellBorders
	{
		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		private static readonly BorderType[] supportedTypes = new[]
		{
			BorderType.Left,
			BorderType.Top,
			BorderType.Right,
			BorderType.Bottom,
			BorderType.DiagonalDown,
			BorderType.DiagonalUp,
			BorderType.Horizontal,
			BorderType.Vertical,
		};

		/// <summary>
		/// Gets or sets the horizontal borders.
		/// </summary>
		public Border Horizontal { get; set; }

		/// <summary>
		/// Gets or sets the vertical borders.
		/// </summary>
		public Border Vertical { get; set; }

		/// <summary>
		/// Gets a value indicating whether a border is of the specified type.
		/// </summary>
		/// <param name="type">The type of the border.</param>
		/// <returns>The border.</returns>
		public override Border this[BorderType type]
		{
			get
			{
				// Horizontal and Vertical are held here; every other type is delegated to the
				// base, which keeps the four edges and the diagonals.
				switch (type)
				{
					case BorderType.Horizontal:
						return this.Horizontal;
					case BorderType.Vertical:
						return this.Vertical;
					default:
						return base[type];
				}
			}

			set
			{
				// The setter must route the same types as the getter, or a value written under one
				// type would be read back from a different slot.
				switch (type)
				{
					case BorderType.Horizontal:
						this.Horizontal = value;
						break;
					case BorderType.Vertical:
						this.Vertical = value;
						break;
					default:
						base[type] = value;
						break;
				}
			}
		}

		/// <summary>
		/// Gets an enumeration of the supported border types.
		/// </summary>
		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		protected override IEnumerable<BorderType> SupportedTypes
		{
			// The shared static array is returned directly, so callers must not cast it back to an
			// array and change it.
			get { return supportedTypes; }
		}
	}
}
