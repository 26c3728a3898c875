/*
 * Base for readers that parse one part's stream and then store the resulting Value in the part's
 * Tag. While reading, they can also capture a preserved copy of the raw bytes.
 */
namespace RalsaLin.Office.Packaging
{
    using System.IO;
    using RalsaLin.Office.Packaging.Preservation;

    abstract class PartReader
    {
        public Part Part
        {
            get;
            private set;
        }

        protected virtual bool PreserveAlso
        {
            get
            {
                return false;
            }
        }

        protected abstract PackageReader PackageReaderCore { get; }

        protected abstract void Read(Stream stream);

        public abstract object Value { get; }

        internal PartReader(Part part)
        {
            this.Part = part;
        }

        public void Read()
        {
            object value;

            using (var stream = this.GetStream())
            {
                this.Read(stream);
            }
            value = this.Value;

            this.Part.Tag = value;
        }

        Stream GetStream()
        {
            // With PreserveAlso, the original bytes go into the part's PreservedPart, and parsing
            // reads a memory copy of its Data. The part stream is thus read once, and since Data
            // is then set, ReadPreservedParts skips this part later.
            if (this.PreserveAlso)
            {
                using (Stream originalStream = this.Part.GetStream())
                {
                    var preservedPart = this.PackageReaderCore.GetPreservedPart(this.Part);

                    preservedPart.Write(originalStream);

                    return new MemoryStream(preservedPart.Data);
                }
            }

            return this.Part.GetStream();
        }
    }
}
