/*
 * Groups a document's built-in and custom property dictionaries; both are created with the object,
 * and every access returns the same instances.
 */
namespace RalsaLin.Document
{
	public sealed class DocumentProperties
	{
		private readonly BuiltInDocumentPropertiesDictionary builtIn = new BuiltInDocumentPropertiesDictionary();
		private readonly CustomDocumentPropertiesDictionary custom = new CustomDocumentPropertiesDictionary();

		internal DocumentProperties() {}

		public BuiltInDocumentPropertiesDictionary BuiltIn => builtIn;

		public CustomDocumentPropertiesDictionary Custom => custom;
	}
}
