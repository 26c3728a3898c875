using External.Fixed.Structure;
using System.IO.Compression;

namespace External.Fixed.StructureRecognition
{
	/// <summary>
	/// Interface of block visual
	/// </summary>
	internal interface IBlockVisual
	{
		/// <summary>
		/// Bounds
		/// </summary>
		Rectangle Bounds { get; }

		/// <summary>
		/// Alignment
		/// </summary>
		External.Fixed.Structure.Align Alignment { get; }

		/// <summary>
		/// Set space indent
		/// </summary>
		void SetSpaceIndent(Rectangle availableBounds);

	} // IBlockVisual
}
