using System;
using System.Timers;

namespace External.Fixed.Structure
{
	/// <summary>
	/// Type of line space definition
	/// </summary>
	internal enum LineSpaceType
	{
		/// <summary>
		/// Multiple value of base line space
		/// </summary>
		Multiple,

		/// <summary>
		/// Specific absolute value
		/// </summary>
		Exactly,

		/// <summary>
		/// Minimum absolute value
		/// </summary>
		AtLeast
	}
}
