using System.Xml.Serialization;

namespace External.Fixed.Structure
{
	/// <summary>
	/// Simplified type of horizontal alignment
	/// </summary>
	internal enum Align
    {
		/// <summary>
		/// Adjust start point of block
		/// </summary>
		Start,

		/// <summary>
		/// Adjust center point of block
		/// </summary>
		Center,

		/// <summary>
		/// Adjust end point of block
		/// </summary>
		End,

		/// <summary>
		/// Adjust start and end point of block
		/// </summary>
		Justify
    }
}
