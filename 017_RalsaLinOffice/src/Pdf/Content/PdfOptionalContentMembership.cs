/*
 * Wraps an optional content membership dictionary: Create builds one on a new dictionary and
 * Initialize writes the OCMD type, while a static constructor registers a factory that wraps
 * existing dictionaries.
 */
using RalsaLin.Office.Pdf.Objects;

namespace RalsaLin.Office.Pdf.Content
{
	internal sealed class PdfOptionalContentMembership : PdfOptionalContent
	{
		private PdfOptionalContentMembership(PdfDictionary dictionary) : base(dictionary)
		{
		}

		internal static PdfOptionalContentMembership Create()
		{
			var membership = new PdfOptionalContentMembership(PdfDictionary.Create());
			membership.Initialize();
			return membership;
		}

		/// <summary>
		/// Create calls this right after construction so a new membership carries its type.
		/// </summary>
		internal override void Initialize() => Type = PdfObjectType.OCMD;

		internal override PdfObjectType Type
		{
			get => this.GetTypeValue(true, PdfObjectType.OCMD);
			set => this.SetTypeValue(value, true, PdfObjectType.OCMD);
		}

		static PdfOptionalContentMembership() => PdfBasicCollection.RegisterAttachedObjectFactory(
			PdfObjectFactory.FromDictionary<PdfOptionalContentMembership>(dictionary => new
				PdfOptionalContentMembership(dictionary)));
	}
}
