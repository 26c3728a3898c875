/*
 * Base for part readers that parse a part as XML. The sealed stream overload parses through
 * XNode.Read and hands the root node to the abstract Read(XNode). A subclass may supply a name
 * table for the parser.
 */
using RalsaLin.Xml;
using System.IO;
using System.Xml;

namespace RalsaLin.Packaging
{
	internal abstract class XmlPartReader : PartReader
	{
		protected sealed override void Read(Stream stream)
		{
			XNameTable nameTable = this.GetNameTable();
			XmlReaderSettings xmlReaderSettings;
			if (nameTable == null)
			{
				// Without a name table, null settings are passed and the parser's defaults apply.
				xmlReaderSettings = null;
			}
			else
			{
				xmlReaderSettings = new XmlReaderSettings();
				xmlReaderSettings.NameTable = nameTable;
			}
			XmlReaderSettings settings = xmlReaderSettings;
			XNode.Read(stream, this.Read, settings);
		}
		protected virtual XNameTable GetNameTable() => null;
		protected abstract void Read(XNode root);
		internal XmlPartReader(Part part) : base(part) { }
	}
}
