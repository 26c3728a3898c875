/*
 * Serializable table row data holding a list of range permission strings that starts empty.
 */
using System.Collections.Generic;
namespace RalsaLin.Office.Document.OpenXml.Preservation
{
	using System;

	[Serializable]
	internal sealed class TableRowPreservationData
	{
		public List<string> RangePermissions { get; } = new List<string>();
	}
}
