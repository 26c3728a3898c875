/*
 * Base for a writer that fills one part. Write stores Value in the part's Tag before opening the
 * part's stream, lets the subclass write into it, and disposes the stream afterwards.
 */
using RalsaLin.Packaging.Preservation;
using System.IO;

namespace RalsaLin.Packaging
{
    internal abstract class PartWriter
    {
        internal PartWriter(Part part)
        {
            this.Part = part;
        }

        public Part Part { get; }
        protected abstract PackageWriter PackageWriterCore { get; }

        protected abstract void Write(Stream stream);

        public void Write()
        {
            object val = this.Value;
            this.Part.Tag = val;
            using (Stream stream = this.Part.GetStream())
            {
                this.Write(stream);
            }
        }

        public abstract object Value { get; }
    }
}
