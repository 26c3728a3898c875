/*
 * XPS save options built on SaveOptions, carrying a metafile scale factor. Save has an empty body,
 * ContentType reads null, CopyToMemoryStream reads true, and MetafileScaleFactor reads 0.
 */
using System.IO;

namespace RalsaLin.Office.Document
{
    public sealed class XpsSaveOptions : SaveOptions
    {
        // Methods
        public XpsSaveOptions()
        {
            // The field starts at 1, but the MetafileScaleFactor getter returns 0 and does not
            // read it.
            this.metafileScaleFactor = 1;
        }

        internal override void Save(DocumentModel document, Stream stream, string path)
        {
        }

        // Properties
        public double MetafileScaleFactor
        {
            get
            {
                return 0;
            }
            set
            {
            }
        }

        public override string ContentType
        {
            get
            {
                return null;
            }
        }

        internal override bool CopyToMemoryStream
        {
            get
            {
                // Returns true for every instance, whatever the settings.
                return true;
            }
        }

        // Fields
        private double metafileScaleFactor;
    }
}
