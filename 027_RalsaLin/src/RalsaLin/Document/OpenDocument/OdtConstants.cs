namespace RalsaLin.Document.OpenDocument
{
    /// <summary>Provides constant definitions used while reading or writing OpenDocument markup.</summary>
    /// <exclude />
	internal static class OdtConstants
	{
		/// <summary>
		/// Unit is points, so 36 points is half an inch, used when no header or footer margin is
		/// given.
		/// </summary>
		public const double DefaultHeaderFooterMargin = 36d;
	}
}
