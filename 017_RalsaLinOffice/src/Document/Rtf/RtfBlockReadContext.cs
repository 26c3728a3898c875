namespace RalsaLin.Office.Document.Rtf
{
	using System.Collections.Generic;
	using System.Security.Permissions;
	using StyleImplementation;
	using Tables;

	/// <summary>
	/// Used when reading tables in the RTF character stream.
	/// </summary>
	/// <remarks>
	/// When RTF reader encounters a paragraph, a table or any other
	/// block-level elements, it checks if there is any table that is "in-progress"
	/// (which is being read from the character stream). If there is, then the item
	/// is attached to the last cell of a table. Otherwise, it is added to the document's
	/// body.
	/// </remarks>
	internal sealed class RtfBlockReadContext
	{
		private readonly Stack< BlockCollection> blockStack = new Stack< BlockCollection>();

		private BlockCollection blocks;

		public BlockCollection Blocks
		{
			get
			{
				return this.blocks;
			}
		}

		/// <summary>
		/// The current collection is saved, which may be null at the outermost level; each call
		/// must be paired with one EndBlockContent.
		/// </summary>
		public void BeginBlockContent(BlockCollection newBlocks)
		{
			this.blockStack.Push(this.blocks);

			this.blocks = newBlocks;
		}

		public void EndBlockContent()
		{
			// Popping restores the enclosing collection; calling this without a matching
			// BeginBlockContent empties the stack and throws.
			this.blocks = this.blockStack.Pop();
		}

		public bool IsReadingSectionElements
		{
			get
			{
				// Returns false before any block content has begun, when blocks is still null.
				return (this.blocks != null && this.blocks.Parent.ElementType == ElementType.Section);
			}
		}

		public bool IsReadingFootnoteElements
		{
			get
			{
				return this.blocks != null && ( this.blocks.Parent.ElementType == ElementType.Note);
			}
		}
	}
}
