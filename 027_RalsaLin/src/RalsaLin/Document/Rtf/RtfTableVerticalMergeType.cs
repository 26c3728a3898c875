/*
 * Says whether a cell starts, continues or stays out of a vertical merge.
 */
namespace RalsaLin.Document.Rtf
{
	internal enum RtfTableVerticalMergeType
	{
		None,
		FirstCellInMergeRange,
		MergedWithPrecedingCell
	}
}
