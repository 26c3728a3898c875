/*
 * Base class for writers of XML parts. The sealed stream override creates an XWriter over the part
 * stream, writes the XML declaration, calls the subclass's Write(XWriter), and disposes the writer
 * afterwards.
 */
using System.Diagnostics;
using System.IO;
using RalsaLin.Office.Xml;

namespace RalsaLin.Office.Packaging
{
    internal abstract class XmlPartWriter : PartWriter
    {
        protected abstract void Write(XWriter writer);

        internal XmlPartWriter(Part part)
            : base(part)
        {
        }

        protected sealed override void Write(Stream stream)
        {
            using (var writer = XWriter.Create(stream, null))
            {
                writer.WriteStartDocument("1.0", "UTF-8", true);
                // The declaration is already written, so subclasses begin at their root element.
                this.Write(writer);
            }
        }

        /// <summary>
        /// Because of Conditional, calls and their argument evaluation are dropped from builds
        /// without DEBUG. In debug builds a non-null argument fails an assertion that names its
        /// type.
        /// </summary>
        [Conditional("DEBUG")]
        protected static void DebugUnexpectedObject(object unexpectedObject)
        {
            if (unexpectedObject != null)
            {
                Debug.Assert(false, "Unexpected " + unexpectedObject.GetType().FullName);
            }
        }
    }
}
