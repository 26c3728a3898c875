/*
 * Base for a reader that decodes one part. Read opens the part's stream, lets the subclass parse
 * it and then stores Value in the part's Tag. When PreserveAlso is set, the raw bytes are first
 * captured into the part's PreservedPart, and parsing runs over a memory copy of that data.
 */
using System.IO;
using RalsaLin.Packaging.Preservation;

namespace RalsaLin.Packaging
{
    internal abstract class PartReader
    {
        internal PartReader(Part part)
        {
            this.Part = part;
        }

        public Part Part { get; }
        protected virtual bool PreserveAlso
        {
            get
            {
                return false;
            }
        }
        protected abstract PackageReader PackageReaderCore { get; }

        protected abstract void Read(Stream stream);

        public void Read()
        {
            object val;

            using (Stream stream = GetStream())
            {
                Read(stream);
            }
            val = this.Value;
            this.Part.Tag = val;
        }

        Stream GetStream()
        {
            Stream stream;
            // The raw stream is read once into the preserved copy, and parsing then reads the
            // preserved Data. The raw stream is closed before the method returns. Once Data is
            // set, ReadPreservedParts skips this part.
            if (this.PreserveAlso)
            {
                using (Stream rawStream = this.Part.GetStream())
                {
                    PreservedPart preservedPart = this.PackageReaderCore.GetPreservedPart(this.Part);
                    preservedPart.Write(rawStream);
                    stream = new MemoryStream(preservedPart.Data);
                }
            }
            else
            {
                return this.Part.GetStream();
            }
            return stream;
        }

        public abstract object Value { get; }
    }
}
