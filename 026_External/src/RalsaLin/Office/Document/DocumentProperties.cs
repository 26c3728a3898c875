using External;
namespace RalsaLin.Office.Document
{
	/// <summary>
	/// Document's properties.
	/// </summary>
	public sealed class DocumentProperties
	{
		private readonly BuiltInDocumentPropertiesDictionary builtIn;
		private readonly CustomDocumentPropertiesDictionary custom;

		internal DocumentProperties()
		{
		}

		/// <summary>
		/// A collection of document's built-in properties.
		/// </summary>
		public BuiltInDocumentPropertiesDictionary BuiltIn { get { return builtIn; } }

		/// <summary>
		/// A collection of the document's custom properties, kept separately from the built-in
		/// ones.
		/// </summary>
		public CustomDocumentPropertiesDictionary Custom { get { return custom; } }
	}
}
