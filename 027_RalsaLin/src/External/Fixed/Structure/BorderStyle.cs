using System;
using System.IO.Compression;
using System.Timers;

namespace External.Fixed.Structure
{
	/// <summary>
	/// Simplified type of border style
	/// </summary>
	internal enum BorderStyle
	{
		/// <summary>
		/// Border style none
		/// </summary>
		None,

		/// <summary>
		/// Border style single line
		/// </summary>
		Single, 

		/// <summary>
		/// Border style double line
		/// </summary>
		Double,

		/// <summary>
		/// Border style triple line
		/// </summary>
		Triple
	}
}
