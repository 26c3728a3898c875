/*
 * Holds the two content-type OID strings and seals them into a repository that maps each value to
 * its constant's name.
 */
namespace RalsaLin.Cryptography.Cms
{
	internal static class CmsContentInfoOids
	{
		public const string Data = "1.2.840.113549.1.7.1";
		public const string TimeStampTokenInfo = "1.2.840.113549.1.9.16.1.4";

		public static readonly OidRepository All = new OidRepository()
		{
			{ Data, nameof(Data) },
			{ TimeStampTokenInfo, nameof(TimeStampTokenInfo) }
		}
		.Seal();
	}
}
