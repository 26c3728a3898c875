/*
 * Base for writers that store their Value in the part's Tag and then write the part's stream;
 * unlike in PartReader, the Tag is set before any bytes are written.
 */
namespace RalsaLin.Office.Packaging
{
    using System.IO;

    abstract class PartWriter
    {
        public Part Part
        {
            get;
            private set;
        }

        protected abstract PackageWriter PackageWriterCore { get; }

        protected abstract void Write(Stream stream);

        public abstract object Value { get; }

        internal PartWriter(Part part)
        {
            this.Part = part;
        }

        public void Write()
        {
            var value = this.Value;

            this.Part.Tag = value;

            using (var stream = this.Part.GetStream())
            {
                this.Write(stream);
            }
        }
    }
}
