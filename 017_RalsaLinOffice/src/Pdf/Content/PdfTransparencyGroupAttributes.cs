/*
 * Builds and types the attributes dictionary of a transparency group. Create makes a one-entry
 * dictionary and Initialize stamps its Subtype as Transparency. The static constructor registers a
 * factory, so the collection layer can wrap an existing dictionary as this type.
 */
namespace RalsaLin.Office.Pdf.Content
{
	using Objects;

	/// <summary>
	/// Contains attributes that specify the characteristics of a group of graphical objects known as a transparency group.
	/// </summary>
	internal sealed class PdfTransparencyGroupAttributes : PdfGroupAttributes
	{
		internal static PdfTransparencyGroupAttributes Create()
		{
			// The capacity of one matches the single Subtype entry that Initialize writes.
			var groupAttributes = new PdfTransparencyGroupAttributes(PdfDictionary.Create(1));
			groupAttributes.Initialize();

			return groupAttributes;
		}

		static PdfTransparencyGroupAttributes()
		{
			PdfBasicCollection.RegisterAttachedObjectFactory(PdfObjectFactory.FromDictionary(dictionary => new PdfTransparencyGroupAttributes(dictionary)));
		}

		private PdfTransparencyGroupAttributes(PdfDictionary dictionary)
			: base(dictionary)
		{ }

		internal override void Initialize()
		{
			Subtype = PdfObjectType.Transparency;
		}

		internal override PdfObjectType Subtype
		{
			get { return this.GetSubtypeValue(true, true, PdfObjectType.Transparency); }
			set { this.SetSubtypeValue(value, true, true, PdfObjectType.Transparency); }
		}
	}
}
