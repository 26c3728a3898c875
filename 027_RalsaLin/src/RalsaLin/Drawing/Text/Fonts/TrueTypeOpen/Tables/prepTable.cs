using RalsaLin.Drawing.Text.Fonts.TrueTypeOpen.IO;

namespace RalsaLin.Drawing.Text.Fonts.TrueTypeOpen.Tables
{
	internal sealed class prepTable : ReadOnlyTable
	{
		internal static TrueTypeOpenFontTable Create() => new prepTable();

		public override uint TableTag => KnownTableTag.prep.Value;

		protected override bool IsShareable => true;
	}
}
