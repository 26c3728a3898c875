namespace External.Rendering.DocumentObjectModel
{
	using System.Diagnostics;
	using System.Diagnostics.CodeAnalysis;

	/// <summary>
	/// Represents a tab stop within a paragraph.
	/// </summary>
	internal struct TabStop
	{
		private readonly Unit position;
		private readonly TabAlignment alignment;
		private readonly TabLeader leader;

		/// <summary>
		/// Initializes a new instance of the <see cref="TabStop"/> struct.
		/// </summary>
		/// <param name="position">The position of the new tab stop.</param>
		/// <param name="alignment">The alignment of the new tab stop.</param>
		/// <param name="leader">The leader of the new tab stop.</param>
		public TabStop(Unit position, TabAlignment alignment, TabLeader leader)
		{
			// Default is not a concrete alignment or leader; only debug builds check this, and
			// release builds keep whatever value is passed.
			Debug.Assert(alignment != TabAlignment.Default);
			Debug.Assert(leader != TabLeader.Default);

			this.position = position;
			this.alignment = alignment;
			this.leader = leader;
		}

		/// <summary>
		/// Initializes a new instance of the <see cref="TabStop"/> struct.
		/// </summary>
		/// <param name="position">The position of the new tab stop.</param>
		public TabStop(Unit position)
		{
			// The single-argument form always yields a left-aligned tab with a dotted leader.
			this.position = position;
			this.alignment = TabAlignment.Left;
			this.leader = TabLeader.Dots;
		}

		/// <summary>
		/// Gets the position of this tab stop.
		/// </summary>
		public Unit Position
		{
			get { return this.position; }
		}

		/// <summary>
		/// Gets a value indicating how the text at the tab should be aligned after the tab.
		/// </summary>
		public TabAlignment Alignment
		{
			get { return this.alignment; }
		}

		/// <summary>
		/// Gets a value indicating what kind of leader it should be used before the tab.
		/// </summary>
		public TabLeader Leader
		{
			get { return this.leader; }
		}
	}
}
