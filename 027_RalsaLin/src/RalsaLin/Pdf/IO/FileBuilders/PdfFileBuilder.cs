/*
 * Defines the fixed order for building a PdfFile. When ShouldBuild allows it, Build runs
 * BeforeBuild, creates a reader and a header only if the file lacks them, builds the sections,
 * stores the last section on the file and then calls AfterBuild. Subclasses supply the reader,
 * header and section steps and may override the guard and hooks.
 */
using System.IO.Compression;
using RalsaLin.Pdf.Objects.IO;
using RalsaLin.Pdf.Objects.IO.Serialization;
using RalsaLin.Pdf.Security;

namespace RalsaLin.Pdf.IO.FileBuilders
{
    /// <summary>
    /// Represents the base builder class for the different builders of a <see cref="PdfFile"/> instance.
    /// </summary>
    internal abstract class PdfFileBuilder
    {
        public PdfFile File { get; }

        private protected PdfFileBuilder(PdfFile file) => this.File = file;

        public void Build()
        {
            if (this.ShouldBuild())
            {
                this.BeforeBuild();
                // An existing reader or header is kept, so a file that already has them is not
                // re-read or rewritten here.
                if (!this.File.HasReader)
                {
                    this.File.SetReader(this.CreateReader());
                }

                if (!this.File.HasHeader)
                {
                    this.File.SetHeader(this.BuildHeader());
                }

                // Sections are built after the header, since builders such as the bottom-up reader
                // use File.Header.Position.
                var lastFileSection = this.BuildSections();
                this.File.SetLastSection(lastFileSection);
                this.AfterBuild();
            }
        }

        protected abstract PdfFileReader CreateReader();
        protected abstract PdfFileHeader BuildHeader();
        protected abstract PdfFileSection BuildSections();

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
    }
}
