/*
 * Provides the template for filling a PdfFile. Build runs in a fixed order: check, prepare, attach
 * a reader and then a header unless the file already has them, build the sections and store the
 * returned one as the last section, then finish. Subclasses supply the reader, header and
 * sections. The three virtual hooks default to always building with no extra work.
 */
using System.Diagnostics.CodeAnalysis;
using RalsaLin.Office.Pdf.Objects.IO;
using RalsaLin.Office.Pdf.Objects.IO.Serialization;

namespace RalsaLin.Office.Pdf.IO.FileBuilders
{
    internal abstract class PdfFileBuilder
    {
        #region Public Properties

        public PdfFile File { get; }

        #endregion

        #region Private Constructors

        [SuppressMessage("ReSharper", "UnusedParameter.Local")]

        private protected PdfFileBuilder(PdfFile file)
        {
            this.File = file;
        }

        #endregion

        #region Protected Methods

        protected abstract PdfFileReader CreateReader();

        protected abstract PdfFileHeader BuildHeader();

        protected abstract PdfFileSection BuildSections();

        #endregion

        #region Public Methods

        public void Build()
        {
            // When ShouldBuild returns false, nothing below runs and the file keeps its current
            // reader, header and sections.
            if (this.ShouldBuild())
            {
                this.BeforeBuild();

                // An existing reader or header is kept, not replaced. Both are set before
                // BuildSections, and read builders dereference File.Reader and File.Header there.
                if (!File.HasReader) File.SetReader(this.CreateReader());
                if (!File.HasHeader) File.SetHeader(this.BuildHeader());

                var section = this.BuildSections();
                File.SetLastSection(section);

                this.AfterBuild();
            }
        }

        #endregion

        #region Protected Virtual Methods

        protected virtual bool ShouldBuild()
        {
            return true;
        }

        protected virtual void BeforeBuild()
        {
        }

        protected virtual void AfterBuild()
        {
        }

        #endregion
    }
}
