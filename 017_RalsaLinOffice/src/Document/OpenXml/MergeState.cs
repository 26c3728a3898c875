/*
 * Read-only value pairing two Merge values with a column span count.
 */
namespace RalsaLin.Office.Document.OpenXml
{
	internal struct MergeState
	{
		private readonly Merge vMerge;
		private readonly Merge hMerge;
		private readonly int gridSpan;

		public MergeState(Merge vMerge, Merge hMerge, int gridSpan)
		{
			this.vMerge = vMerge;
			this.hMerge = hMerge;
			// Stored minus one so that a default-constructed struct reports GridSpan 1, not 0;
			// passing 3 stores 2, and GridSpan returns 3.
			this.gridSpan = gridSpan - 1;
		}

		public Merge VMerge
		{
			get { return vMerge; }
		}

		public Merge HMerge
		{
			get { return hMerge; }
		}

		public int GridSpan
		{
			get { return gridSpan + 1; }
		}
	}
}
