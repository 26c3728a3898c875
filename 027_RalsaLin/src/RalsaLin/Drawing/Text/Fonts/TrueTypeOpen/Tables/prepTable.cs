/*
 * Handles the prep table as opaque bytes through ReadOnlyTable and marks it shareable.
 */
using RalsaLin.Drawing.Text.Fonts.TrueTypeOpen.IO;

namespace RalsaLin.Drawing.Text.Fonts.TrueTypeOpen.Tables
{
	internal sealed class prepTable : ReadOnlyTable
	{
		internal static TrueTypeOpenFontTable Create() => new prepTable();

		public override uint TableTag => ((uint)KnownTableTag.prep);

		protected override bool IsShareable => true;
	}
}
