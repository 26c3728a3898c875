using System;

namespace  RalsaLin.Document.CustomMarkups {
	/// <summary>
	/// The values are 0 to 3, so Complete (3) equals Start | End (1 | 2), and None (0) means
	/// neither end is set.
	/// </summary>
	[Flags]
	internal enum CustomMarkupRanges {
		None,
		Start,
		End,
		Complete,
	} // end of RalsaLin.Document.CustomMarkups.CustomMarkupRanges
	internal enum CustomMarkupType {
		CustomXml,
		SmartTag,
		StructuredDocumentTag,
		Ins,
		Del,
		MoveFrom,
		MoveTo,
	} // end of RalsaLin.Document.CustomMarkups.CustomMarkupType
} // end of RalsaLin.Document.CustomMarkups
