/*
 * Base for part writers that produce XML. The sealed stream overload opens an XWriter, writes the
 * declaration and delegates the body to the abstract Write(XWriter).
 */
using RalsaLin.Xml;
using System.Diagnostics;
using System.IO;

namespace RalsaLin.Packaging
{
	internal abstract class XmlPartWriter : PartWriter
	{
		protected sealed override void Write(Stream stream)
		{
			using (XWriter xWriter = XWriter.Create(stream, null))
			{
				xWriter.WriteStartDocument("1.0", "UTF-8", true);
				this.Write(xWriter);
			}
		}

		protected abstract void Write(XWriter writer);
		/// <summary>
		/// Calls to this method are removed from builds without the DEBUG symbol, and the body is
		/// empty in any case.
		/// </summary>
		[Conditional("DEBUG")]
		protected static void DebugUnexpectedObject(object unexpectedObject)
		{
		}
		internal XmlPartWriter(Part part) : base(part) { }
	}
}
