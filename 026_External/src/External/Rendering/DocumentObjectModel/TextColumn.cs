namespace External.Rendering.DocumentObjectModel
{
	/// <summary>
	/// Represents a with and an optional space after column.
	/// </summary>
	internal sealed class TextColumn
	{
		private readonly Unit width;
		private readonly Unit spaceAfter;

		/// <summary>
		/// Initializes a new instance of the <see cref="TextColumn"/> class.
		/// </summary>
		/// <param name="width">The width of the text column.</param>
		/// <param name="spaceAfter">The space after the text column.</param>
		public TextColumn(Unit width, Unit spaceAfter)
		{
			// Both widths keep their own unit type; conversion to points happens only when a Unit
			// is read as a double.
			this.width = width;
			this.spaceAfter = spaceAfter;
		}

		/// <summary>
		/// Gets the width of the text column.
		/// </summary>
		public Unit Width
		{
			get { return this.width; }
		}

		/// <summary>
		/// Gets the space after the text column.
		/// </summary>
		public Unit SpaceAfter
		{
			get { return this.spaceAfter; }
		}
	}
}
