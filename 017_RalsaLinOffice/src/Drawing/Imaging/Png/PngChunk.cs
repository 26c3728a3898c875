using System;

namespace RalsaLin.Office.Drawing.Imaging.Png
{
	/// <summary>
	/// The chunk (block) structure.
	/// </summary>
	internal readonly struct PngChunk
	{
		/// <summary>
		/// File offset of the block's length section.
		/// </summary>
		public long Offset { get; }
		/// <summary>
		/// Length of this block.
		/// </summary>
		public int Length { get; }
		/// <summary>
		/// Type of this block.
		/// </summary>
		public PngChunkType ChunkType { get; }

		public PngChunk(long offset, int length, PngChunkType chunkType)
		{
			this.Offset = offset;
			this.Length = length;
			this.ChunkType = chunkType;
		}

		public override string ToString()
		{
			// Defined types show their name and description. Any other value is shown as its
			// four-character tag.
			string message = Enum.IsDefined(typeof(PngChunkType), this.ChunkType) ? $"{this.ChunkType} ({EnumHelper.GetDescription(this.ChunkType)})" : Text.Fonts.TrueTypeOpen.TrueTypeOpenConvert.ToTagString((uint)this.ChunkType);
			if (this.Length > 0)
				message += ", Length = " + this.Length.ToString();
			return message;
		}
	}
}
