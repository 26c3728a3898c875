using System;

namespace RalsaLin.Document.OpenDocument.Models
{
    /// <summary>Specifies the borders of a table cell.</summary>
    /// <exclude />
	[Flags]
	internal enum OdtTableCellPositions
	{
		/// <summary>
		/// Bit values so borders combine, for example Top | Left is 9.
		/// </summary>
		Top = 0x0001,
		Right = 0x0002,
		Bottom = 0x0004,
		Left = 0x0008,
	}
}
