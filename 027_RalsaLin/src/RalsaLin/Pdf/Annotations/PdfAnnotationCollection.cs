/*
 * Holds the annotations of one page as a typed view over a PDF array. Array entries are converted
 * to wrappers through PdfAnnotation.FromDictionary and back to their dictionaries. Attaching sets
 * an annotation's Page and detaching clears it, and verification rejects any annotation whose Page
 * is already set, so each annotation sits in at most one collection. Each Add method builds an
 * annotation with its rectangle, adds it, then sets flags, subject and appearance, grouping the
 * appearance edits between BeginInit and EndInit. The file-attachment and sound builders assign
 * their File or Sound before adding.
 */
using System;
using System.Collections.Generic;
using System.Diagnostics;
using System.Globalization;
using System.IO;

using RalsaLin.IO;
using RalsaLin.Pdf.Content;
using RalsaLin.Pdf.Content.Operators;
using RalsaLin.Pdf.Filters;
using RalsaLin.Pdf.Objects;

namespace RalsaLin.Pdf.Annotations
{
    sealed class PdfAnnotationCollection : PdfOptionalCollection<PdfAnnotation>
    {
        /// <summary>
        /// Items are described as required dictionaries, and the second options argument also
        /// includes Indirect.
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        static readonly PdfArrayItemInfo ItemInfo = new PdfArrayItemInfo(PdfValueTypes.Dictionary, PdfAdobeDevExt.LE8, PdfValueOptions.Required, PdfValueOptions.Required | PdfValueOptions.Indirect);

        /// <summary>
        /// The owning page, assigned to each annotation on attach.
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        internal readonly PdfPage page;

        internal PdfAnnotationCollection(PdfPage page, IPdfArrayProvider arrayProvider)
            : base(arrayProvider, ItemInfo)
        {
            this.page = page;
        }

        /// <summary>
        /// The caller gives only the lower-left corner; the size comes from the standard size of
        /// the Comment icon. NoZoom and NoRotate keep the icon at a fixed size and orientation when
        /// the page is zoomed or rotated.
        /// </summary>
        public PdfStickyNoteAnnotation AddStickyNote(double left, double bottom)
        {
            PdfStickyNoteAnnotation annotation = PdfStickyNoteAnnotation.Create(PdfRectangle.Create(left, bottom, PdfAppearanceNames.GetSize(PdfAppearanceNames.ToName(PdfStickyNoteIcon.Comment))));
            this.Add(annotation);
            annotation.Flags = PdfAnnotationFlags.Print | PdfAnnotationFlags.NoZoom | PdfAnnotationFlags.NoRotate;
            annotation.Subject = "Sticky Note";
            PdfStickyNoteAppearance appearance = annotation.Appearance;
            appearance.BeginInit();
            appearance.Icon = PdfStickyNoteIcon.Comment;
            appearance.Color = PdfColor.FromRgb(1.0, 0.819611, 0);
            appearance.EndInit();

            return annotation;
        }

        /// <summary>
        /// No flags are set, and a border width of 0 means the blue border color is set but not
        /// drawn.
        /// </summary>
        public PdfLinkAnnotation AddLink(double left, double bottom, double width, double height)
        {
            PdfLinkAnnotation annotation = PdfLinkAnnotation.Create(PdfRectangle.Create(left, bottom, new PdfSize(width, height)));
            this.Add(annotation);
            annotation.HighlightMode = PdfHighlightMode.None;
            PdfLinkAppearance appearance = annotation.Appearance;
            appearance.BeginInit();
            appearance.BorderWidth = 0;
            appearance.BorderColor = PdfColors.Blue;
            appearance.EndInit();

            return annotation;
        }

        /// <summary>
        /// Compared with AddTextBox and AddTextCallout, this one has no border and no fill.
        /// </summary>
        public PdfFreeTextAnnotation AddTextComment(double left, double bottom, double width, double height)
        {
            PdfFreeTextAnnotation annotation = PdfFreeTextAnnotation.Create(PdfRectangle.Create(left, bottom, new PdfSize(width, height)));
            this.Add(annotation);
            annotation.Intent = PdfMarkupAnnotationIntent.TextComment;
            annotation.Flags = PdfAnnotationFlags.Print;
            annotation.Subject = "Typewritten Text";
            PdfFreeTextAppearance appearance = annotation.Appearance;
            appearance.BeginInit();
            appearance.BorderWidth = 0;
            appearance.EndInit();

            return annotation;
        }

        /// <summary>
        /// Gets a white fill and keeps the default border.
        /// </summary>
        public PdfFreeTextAnnotation AddTextBox(double left, double bottom, double width, double height)
        {
            PdfFreeTextAnnotation annotation = PdfFreeTextAnnotation.Create(PdfRectangle.Create(left, bottom, new PdfSize(width, height)));
            this.Add(annotation);
            annotation.Intent = PdfMarkupAnnotationIntent.TextBox;
            annotation.Flags = PdfAnnotationFlags.Print;
            annotation.Subject = "Text Box";
            PdfFreeTextAppearance appearance = annotation.Appearance;
            appearance.BeginInit();
            appearance.FillColor = PdfColor.FromRgb(1.0, 1.0, 1.0);
            appearance.EndInit();

            return annotation;
        }

        /// <summary>
        /// Like a text box, but the callout line starts at the given point and ends in an open line
        /// ending. The point is added before the appearance edits.
        /// </summary>
        internal PdfFreeTextAnnotation AddTextCallout(double left, double bottom, double width, double height, PdfPoint calloutLineStartPoint)
        {
            PdfFreeTextAnnotation annotation = PdfFreeTextAnnotation.Create(PdfRectangle.Create(left, bottom, new PdfSize(width, height)));
            this.Add(annotation);
            annotation.Intent = PdfMarkupAnnotationIntent.TextCallout;
            annotation.Flags = PdfAnnotationFlags.Print;
            annotation.Subject = "Callout";
            annotation.CalloutLine.Add(calloutLineStartPoint);
            PdfFreeTextAppearance appearance = annotation.Appearance;
            appearance.BeginInit();
            appearance.FillColor = PdfColor.FromRgb(1.0, 1.0, 1.0);
            appearance.CalloutLineEnding = PdfLineEndStyle.Open;
            appearance.EndInit();

            return annotation;
        }

        /// <summary>
        /// Differs from AddOval only in the Square subtype and the subject text.
        /// </summary>
        public PdfSquareCircleAnnotation AddRectangle(double left, double bottom, double width, double height)
        {
            PdfSquareCircleAnnotation annotation = PdfSquareCircleAnnotation.Create(PdfRectangle.Create(left, bottom, new PdfSize(width, height)), PdfAnnotationType.Square);
            this.Add(annotation);
            annotation.Flags = PdfAnnotationFlags.Print;
            annotation.Subject = "Rectangle";
            PdfSquareCircleAppearance appearance = annotation.Appearance;
            appearance.BeginInit();
            appearance.StrokeColor = PdfColors.Black;
            appearance.EndInit();

            return annotation;
        }

        public PdfSquareCircleAnnotation AddOval(double left, double bottom, double width, double height)
        {
            PdfSquareCircleAnnotation annotation = PdfSquareCircleAnnotation.Create(PdfRectangle.Create(left, bottom, new PdfSize(width, height)), PdfAnnotationType.Circle);
            this.Add(annotation);
            annotation.Flags = PdfAnnotationFlags.Print;
            annotation.Subject = "Oval";
            PdfSquareCircleAppearance appearance = annotation.Appearance;
            appearance.BeginInit();
            appearance.StrokeColor = PdfColors.Black;
            appearance.EndInit();

            return annotation;
        }

        /// <summary>
        /// Creates and adds a new square (rectangle) annotation with specified properties to the collection.
        /// </summary>
        /// <param name="author">A string specifying the author of the annotation.</param>
        /// <param name="left">The left coordinate value.</param>
        /// <param name="bottom">The bottom coordinate value.</param>
        /// <param name="right">The right coordinate value.</param>
        /// <param name="top">The top coordinate value.</param>
        /// <returns>The newly created and added square (rectangle) annotation.</returns>
        public PdfSquareCircleAnnotation AddSquare(string author, double left, double bottom, double right, double top)
        {
            // Corners are converted to a size, so left 10 and right 110 give a width of 100. The
            // author is set after the annotation is already in the collection.
            PdfSquareCircleAnnotation annotation = AddRectangle(left, bottom, right - left, top - bottom);
            annotation.Author = author;
            return annotation;
        }

        /// <summary>
        /// Creates and adds a new circle oval annotation with specified properties to the collection.
        /// </summary>
        /// <param name="author">A string specifying the author of the annotation.</param>
        /// <param name="left">The left coordinate value.</param>
        /// <param name="bottom">The bottom coordinate value.</param>
        /// <param name="right">The right coordinate value.</param>
        /// <param name="top">The top coordinate value.</param>
        /// <returns>The newly created and added circle oval annotation.</returns>
        public PdfSquareCircleAnnotation AddCircle(string author, double left, double bottom, double right, double top)
        {
            PdfSquareCircleAnnotation annotation = AddOval(left, bottom, right - left, top - bottom);
            annotation.Author = author;
            return annotation;
        }

        public PdfStampAnnotation AddStamp(double left, double bottom, double width, double height, PdfStampIcon icon)
        {
            // GetSize takes left and bottom by ref and may change them, so the final rectangle can
            // start somewhere other than the arguments.
            PdfSize size = PdfStampAnnotation.GetSize(ref left, ref bottom, width, height, icon);
            PdfStampAnnotation annotation = PdfStampAnnotation.Create(PdfRectangle.Create(left, bottom, size));
            this.Add(annotation);
            annotation.Flags = PdfAnnotationFlags.Print;
            annotation.Subject = PdfStampAnnotation.GetSubject(icon);
            PdfStampAppearance appearance = annotation.Appearance;
            appearance.BeginInit();
            appearance.Icon = icon;
            appearance.Color = PdfColor.FromRgb(0.898026, 0.133331, 0.215683);
            appearance.EndInit();

            return annotation;
        }

        internal PdfFileAttachmentAnnotation AddLinkedFileAttachment(double left, double bottom, string fileSpecificationName)
        {
            // Unlike AddEmptyFileAttachment, the file specification is created by name with no
            // SetEmbeddedFile call.
            return this.AddFileAttachment(left, bottom, PdfFileSpecification.Create(fileSpecificationName));
        }

        public PdfFileAttachmentAnnotation AddEmptyFileAttachment(double left, double bottom, string fileSpecificationName)
        {
            var fileSpec = PdfFileSpecification.Create(fileSpecificationName);
            fileSpec.SetEmbeddedFile();
            return this.AddFileAttachment(left, bottom, fileSpec);
        }

        public PdfFileAttachmentAnnotation AddFileAttachment(double left, double bottom, string filePath)
        {
            // The file at filePath is embedded, and the name returned through the out parameter is
            // discarded.
            return this.AddFileAttachment(left, bottom, PdfFileSpecification.CreateEmbedded(filePath, default(PdfEmbeddedFileSpecificationTree), false, 0, out PdfString name));
        }

        private PdfFileAttachmentAnnotation AddFileAttachment(double left, double bottom, PdfFileSpecification file)
        {
            // The rectangle size comes from the Paperclip icon. File is assigned before Add, and
            // the description later repeats the file specification's name.
            PdfFileAttachmentAnnotation annotation = PdfFileAttachmentAnnotation.Create(PdfRectangle.Create(left, bottom, PdfAppearanceNames.GetSize(PdfAppearanceNames.ToName(PdfFileAttachmentIcon.Paperclip))));
            annotation.File = file;
            this.Add(annotation);
            annotation.Flags = PdfAnnotationFlags.Print | PdfAnnotationFlags.NoZoom | PdfAnnotationFlags.NoRotate;
            annotation.Description = file.Name;
            annotation.Subject = "File Attachment";
            PdfFileAttachmentAppearance appearance = annotation.Appearance;
            appearance.BeginInit();
            appearance.Icon = PdfFileAttachmentIcon.Paperclip;
            appearance.Color = PdfColor.FromRgb(0.25, 0.333328, 1);
            appearance.EndInit();

            return annotation;
        }

        internal PdfSoundAnnotation AddSound(double left, double bottom, string filePath, double samplingRate)
        {
            // An empty path also raises ArgumentNullException, not ArgumentException.
            if (string.IsNullOrEmpty(filePath))
                throw new ArgumentNullException(nameof(filePath), "Argument cannot be null or empty.");

            // The opened stream is disposed once the stream overload returns, because its bytes
            // have been copied into the PDF stream by then.
            Stream stream = StreamHelper.Open(filePath, false, false, out Uri uri);
            using (stream)
            {
                return this.AddSound(left, bottom, stream, samplingRate);
            }
        }

        internal PdfSoundAnnotation AddSound(double left, double bottom, Stream stream, double samplingRate)
        {
            if (stream == null)
                throw new ArgumentNullException(nameof(stream), "Argument cannot be null or empty.");

            // The input is copied into a new indirect Flate-compressed stream. The decoded length
            // is captured for the description, then cleared from the stream, and the sampling rate
            // is stored in the stream dictionary. A null length becomes 0 and gives no
            // description.
            PdfStream soundObj = PdfStream.CreateIndirect();
            soundObj.Filters.AddFilter(PdfFilterType.FlateDecode);
            using (Stream soundDataStream = soundObj.Open(PdfStreamDataMode.Write, PdfStreamDataState.Decoded))
            {
                StreamExtensions.CopyTo(stream, soundDataStream);
            }
            var decodedLength = soundObj.DecodedLength.GetValueOrDefault();
            soundObj.DecodedLength = null;
            soundObj.Dictionary[PdfSoundAnnotation.SoundREntryInfo] = PdfNumber.Create(samplingRate);

            return this.AddSound(left, bottom, soundObj, decodedLength);
        }

        private PdfSoundAnnotation AddSound(double left, double bottom, PdfStream soundObj, int decodedLength)
        {
            PdfSoundAnnotation annotation = PdfSoundAnnotation.Create(PdfRectangle.Create(left, bottom, PdfAppearanceNames.GetSize(PdfAppearanceNames.ToName(PdfSoundIcon.Sound))));
            annotation.Sound = soundObj;
            this.Add(annotation);
            annotation.Flags = PdfAnnotationFlags.Print | PdfAnnotationFlags.NoZoom | PdfAnnotationFlags.NoRotate;
            // Integer division rounds down, so 5000 bytes gives "Sound Clip (4 KB)" and 1023 bytes
            // gives no description.
            if (decodedLength >= 1024) // Ghostscript displays description for file >= 1KB.
                annotation.Description = string.Format(NumberFormatInfo.InvariantInfo, "Sound Clip ({0} KB)", decodedLength / 1024);
            annotation.Subject = "Sound Attachment";
            PdfSoundAppearance appearance = annotation.Appearance;
            appearance.BeginInit();
            appearance.Icon = PdfSoundIcon.Sound;
            appearance.Color = PdfColor.FromRgb(0.25, 0.333328, 1);
            appearance.EndInit();

            return annotation;
        }

        /// <summary>
        /// An array entry that is not a dictionary becomes null here instead of raising an error.
        /// </summary>
        private protected override sealed PdfAnnotation ConvertItem(PdfBasicObject value)
        {
            var dictionary = value as PdfDictionary;
            if (dictionary == null)
                return null;

            return PdfAnnotation.FromDictionary(dictionary);
        }

        private protected override sealed PdfBasicObject ConvertBackItem(PdfAnnotation item)
        {
            return item.Dictionary;
        }

        private protected override sealed int IndexOfItem(PdfAnnotation item)
        {
            // A null item is reported as not found without reaching the base lookup.
            if (item == null)
                return -1;

            return base.IndexOfItem(item);
        }

        /// <summary>
        /// Page marks ownership, so any annotation whose Page is set is rejected, including one
        /// already in this collection, whatever replace is. It has to be detached, which clears
        /// Page, before it can be added again.
        /// </summary>
        private protected override sealed void VerifyItem(int index, PdfAnnotation item, bool replace)
        {
            if (item == null)
                throw new ArgumentNullException(nameof(item));

            if (item.Page != null)
                throw new ArgumentException(Messages.PdfObjectAlreadyContained(nameof(PdfAnnotation), nameof(PdfAnnotationCollection)));
        }

        private protected override sealed void AttachItem(PdfAnnotation item)
        {
            item.Page = this.page;
        }

        private protected override sealed void DetachItem(PdfAnnotation item)
        {
            item.Page = null;
        }
    }
}
