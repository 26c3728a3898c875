/*
 * Holds a page's annotations as typed wrappers over a PDF array and builds preset annotations of
 * common kinds. Array items become annotations through PdfAnnotation.FromDictionary and turn back
 * into their dictionaries. Adding or removing an item sets or clears its Page, which is also how
 * VerifyItem spots an annotation that already sits on a page. Each Add method creates an
 * annotation for a rectangle, adds it, sets flags and a Subject, and then fills its appearance
 * between BeginInit and EndInit. The file and sound variants attach their payload before the
 * annotation is added.
 */
using System;
using System.Collections.Generic;
using System.Diagnostics;
using RalsaLin.Office.IO;
using RalsaLin.Office.Pdf.Content;
using RalsaLin.Office.Pdf.Forms;
using RalsaLin.Office.Pdf.Objects;

namespace RalsaLin.Office.Pdf.Annotations
{
    internal sealed class PdfAnnotationCollection : PdfOptionalCollection<PdfAnnotation>
    {
        #region PdfAnnotationCollection

        internal PdfAnnotationCollection(PdfPage page, IPdfArrayProvider arrayProvider)
            : base(arrayProvider, ItemInfo)
        {
            this.page = page;
        }

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private static readonly PdfArrayItemInfo ItemInfo =
            new PdfArrayItemInfo(
                PdfValueTypes.Dictionary,
                440,
                PdfValueOptions.Required,
                PdfValueOptions.Required | PdfValueOptions.Indirect);

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        internal readonly PdfPage page;

        /// <summary>
        /// An item that is not a dictionary converts to null rather than throwing.
        /// </summary>
        private protected override PdfAnnotation ConvertItem(PdfBasicObject value)
        {
            return value is PdfDictionary dictionary ? PdfAnnotation.FromDictionary(dictionary) : null;
        }

        private protected override PdfBasicObject ConvertBackItem(PdfAnnotation item)
        {
            return item.Dictionary;
        }

        /// <summary>
        /// A null item returns -1 without calling the base search.
        /// </summary>
        private protected override int IndexOfItem(PdfAnnotation item)
        {
            return item == null ? -1 : base.IndexOfItem(item);
        }

        /// <summary>
        /// Rejects null and any annotation whose Page is already set, so an annotation sits in only
        /// one page's collection at a time; removing it clears Page and makes it addable again.
        /// </summary>
        private protected override void VerifyItem(int index, PdfAnnotation item, bool replace)
        {
            if (item == null)
                throw new ArgumentNullException(nameof(item));
            if (item.Page != null)
                throw new ArgumentException(Messages.PdfObjectAlreadyContained(nameof(PdfAnnotation), nameof(PdfAnnotationCollection)));
        }

        /// <summary>
        /// Page is set here and cleared in DetachItem, and VerifyItem reads it to detect reuse.
        /// </summary>
        private protected override void AttachItem(PdfAnnotation item)
        {
            item.Page = page;
        }

        private protected override void DetachItem(PdfAnnotation item)
        {
            item.Page = null;
        }
        #endregion
        #region AddStickyNote

        /// <summary>
        /// The rectangle size comes from the Comment icon's size, so only the lower-left corner is
        /// given. NoZoom and NoRotate keep the icon at a fixed size and orientation when the page
        /// is zoomed or rotated.
        /// </summary>
        public PdfStickyNoteAnnotation AddStickyNote(double left, double bottom)
        {
            PdfStickyNoteAnnotation annotation = PdfStickyNoteAnnotation.Create(PdfRectangle.Create(left, bottom, PdfAppearanceNames.GetSize(PdfAppearanceNames.ToName(PdfStickyNoteIcon.Comment))));
            Add(annotation);

            annotation.Flags = PdfAnnotationFlags.Print | PdfAnnotationFlags.NoZoom | PdfAnnotationFlags.NoRotate;
            annotation.Subject = "Sticky Note";

            PdfStickyNoteAppearance appearance = annotation.Appearance;
            // The icon and color are set between BeginInit and EndInit, the same pattern every Add
            // method in this collection follows.
            appearance.BeginInit();
            appearance.Icon = PdfStickyNoteIcon.Comment;
            appearance.Color = PdfColor.FromRgb(1d, 209 / 255d, 0d);
            appearance.EndInit();

            return annotation;
        }
        #endregion
        #region AddLink

        public PdfLinkAnnotation AddLink(double left, double bottom, double width, double height)
        {
            PdfLinkAnnotation annotation = PdfLinkAnnotation.Create(PdfRectangle.Create(left, bottom, new PdfSize(width, height)));
            Add(annotation);

            // No highlight mode and, below, a zero border width mean that clicking the link shows
            // no highlight and the area has no drawn border.
            annotation.HighlightMode = PdfHighlightMode.None;

            PdfLinkAppearance appearance = annotation.Appearance;
            appearance.BeginInit();
            appearance.BorderWidth = 0d;
            appearance.BorderColor = PdfColors.Blue;
            appearance.EndInit();

            return annotation;
        }
        #endregion
        #region AddTextComment

        /// <summary>
        /// Text comment and text box share the free-text class and differ in Intent, Subject and
        /// appearance: the comment gets a zero border width, the box a white fill.
        /// </summary>
        public PdfFreeTextAnnotation AddTextComment(double left, double bottom, double width, double height)
        {
            PdfFreeTextAnnotation annotation = PdfFreeTextAnnotation.Create(PdfRectangle.Create(left, bottom, new PdfSize(width, height)));
            Add(annotation);

            annotation.Intent = PdfMarkupAnnotationIntent.TextComment;
            annotation.Flags = PdfAnnotationFlags.Print;
            annotation.Subject = "Typewritten Text";

            PdfFreeTextAppearance appearance = annotation.Appearance;
            appearance.BeginInit();
            appearance.BorderWidth = 0d;
            appearance.EndInit();

            return annotation;
        }
        #endregion
        #region AddTextBox

        public PdfFreeTextAnnotation AddTextBox(double left, double bottom, double width, double height)
        {
            PdfFreeTextAnnotation annotation = PdfFreeTextAnnotation.Create(PdfRectangle.Create(left, bottom, new PdfSize(width, height)));
            Add(annotation);

            annotation.Intent = PdfMarkupAnnotationIntent.TextBox;
            annotation.Flags = PdfAnnotationFlags.Print;
            annotation.Subject = "Text Box";

            PdfFreeTextAppearance appearance = annotation.Appearance;
            appearance.BeginInit();
            appearance.FillColor = PdfColor.FromRgb(1d, 1d, 1d);
            appearance.EndInit();

            return annotation;
        }
        #endregion
        #region AddTextCallout

        /// <summary>
        /// The callout line starts with one point, the given start point, and the appearance gives
        /// it an open line ending.
        /// </summary>
        internal PdfFreeTextAnnotation AddTextCallout(double left, double bottom, double width, double height, PdfPoint calloutLineStartPoint)
        {
            PdfFreeTextAnnotation annotation = PdfFreeTextAnnotation.Create(PdfRectangle.Create(left, bottom, new PdfSize(width, height)));
            Add(annotation);

            annotation.Intent = PdfMarkupAnnotationIntent.TextCallout;
            annotation.Flags = PdfAnnotationFlags.Print;
            annotation.Subject = "Callout";

            annotation.CalloutLine.Add(calloutLineStartPoint);

            PdfFreeTextAppearance appearance = annotation.Appearance;
            appearance.BeginInit();
            appearance.FillColor = PdfColor.FromRgb(1d, 1d, 1d);
            appearance.CalloutLineEnding = PdfLineEndStyle.Open;
            appearance.EndInit();

            return annotation;
        }
        #endregion
        #region AddRectangle

        /// <summary>
        /// Square subtype with a black stroke; AddOval differs only in the Circle subtype and its
        /// Subject.
        /// </summary>
        public PdfSquareCircleAnnotation AddRectangle(double left, double bottom, double width, double height)
        {
            PdfSquareCircleAnnotation annotation = PdfSquareCircleAnnotation.Create(
                PdfRectangle.Create(left, bottom, new PdfSize(width, height)), PdfAnnotationType.Square);
            Add(annotation);


            annotation.Flags = PdfAnnotationFlags.Print;
            annotation.Subject = "Rectangle";

            PdfSquareCircleAppearance appearance = annotation.Appearance;
            appearance.BeginInit();
            appearance.StrokeColor = PdfColors.Black;
            appearance.EndInit();

            return annotation;
        }
        #endregion
        #region AddOval

        public PdfSquareCircleAnnotation AddOval(double left, double bottom, double width, double height)
        {
            PdfSquareCircleAnnotation annotation = PdfSquareCircleAnnotation.Create(
                PdfRectangle.Create(left, bottom, new PdfSize(width, height)), PdfAnnotationType.Circle);
            Add(annotation);

            annotation.Flags = PdfAnnotationFlags.Print;
            annotation.Subject = "Oval";

            PdfSquareCircleAppearance appearance = annotation.Appearance;
            appearance.BeginInit();
            appearance.StrokeColor = PdfColors.Black;
            appearance.EndInit();

            return annotation;
        }
        #endregion
        #region AddSquare

        /// <summary>
        /// Takes opposite corners instead of a size: left 10, bottom 20, right 110 and top 70 give
        /// width 100 and height 50. The author is set after the rectangle is built and added.
        /// </summary>
        public PdfSquareCircleAnnotation AddSquare(string author, double left, double bottom, double right, double top)
        {
            PdfSquareCircleAnnotation annotation = AddRectangle(left, bottom, right - left, top - bottom);

            annotation.Author = author;

            return annotation;
        }
        #endregion
        #region AddCircle

        public PdfSquareCircleAnnotation AddCircle(string author, double left, double bottom, double right, double top)
        {
            PdfSquareCircleAnnotation annotation = AddOval(left, bottom, right - left, top - bottom);

            annotation.Author = author;

            return annotation;
        }
        #endregion
        #region AddStamp

        /// <summary>
        /// GetSize receives left and bottom by reference and may change them as well as return the
        /// size, so the rectangle is built from the adjusted corner.
        /// </summary>
        public PdfStampAnnotation AddStamp(double left, double bottom, double width, double height, PdfStampIcon icon)
        {
            PdfSize size = PdfStampAnnotation.GetSize(ref left, ref bottom, width, height, icon);

            PdfStampAnnotation annotation = PdfStampAnnotation.Create(PdfRectangle.Create(left, bottom, size));
            Add(annotation);

            annotation.Flags = PdfAnnotationFlags.Print;
            annotation.Subject = PdfStampAnnotation.GetSubject(icon);

            PdfStampAppearance appearance = annotation.Appearance;
            appearance.BeginInit();
            appearance.Icon = icon;
            appearance.Color = PdfColor.FromRgb(229 / 255d, 34 / 255d, 55 / 255d);
            appearance.EndInit();

            return annotation;
        }
        #endregion

        #region AddLinkedFileAttachment

        /// <summary>
        /// Creates the specification from the name alone, without the SetEmbeddedFile call that
        /// AddEmptyFileAttachment makes.
        /// </summary>
        internal PdfFileAttachmentAnnotation AddLinkedFileAttachment(double left, double bottom, string fileSpecificationName)
        {
            return AddFileAttachment(left, bottom, PdfFileSpecification.Create(fileSpecificationName));
        }

        /// <summary>
        /// Unlike AddLinkedFileAttachment, the named specification also gets an embedded file
        /// through SetEmbeddedFile.
        /// </summary>
        public PdfFileAttachmentAnnotation AddEmptyFileAttachment(double left, double bottom, string fileSpecificationName)
        {
            PdfFileSpecification file = PdfFileSpecification.Create(fileSpecificationName);

            file.SetEmbeddedFile();
            
            return AddFileAttachment(left, bottom, file);
        }

        /// <summary>
        /// The file at filePath goes through CreateEmbedded, and its out value is discarded.
        /// </summary>
        public PdfFileAttachmentAnnotation AddFileAttachment(double left, double bottom, string filePath)
        {
            return AddFileAttachment(left, bottom, PdfFileSpecification.CreateEmbedded(filePath, null, false, 0, out _));
        }

        /// <summary>
        /// The size comes from the Paperclip icon, and File is assigned before Add, so the
        /// annotation carries its file when it enters the collection. The file's name becomes the
        /// Description.
        /// </summary>
        private PdfFileAttachmentAnnotation AddFileAttachment(double left, double bottom, PdfFileSpecification file)
        {
            PdfFileAttachmentAnnotation annotation = PdfFileAttachmentAnnotation.Create(PdfRectangle.Create(
                left, bottom, PdfAppearanceNames.GetSize(PdfAppearanceNames.ToName(PdfFileAttachmentIcon.Paperclip))));

            annotation.File = file;

            Add(annotation);

            annotation.Flags = PdfAnnotationFlags.Print | PdfAnnotationFlags.NoZoom | PdfAnnotationFlags.NoRotate;
            annotation.Description = file.Name;
            annotation.Subject = "File Attachment";

            PdfFileAttachmentAppearance appearance = annotation.Appearance;
            appearance.BeginInit();
            appearance.Icon = PdfFileAttachmentIcon.Paperclip;
            appearance.Color = PdfColor.FromRgb(0.25, 85 / 255d, 1);
            appearance.EndInit();

            return annotation;
        }
        #endregion
        #region AddSound

        internal PdfSoundAnnotation AddSound(double left, double bottom, string filePath, double samplingRate)
        {
            // An empty path is rejected with ArgumentNullException too, not only a null one.
            if (String.IsNullOrEmpty(filePath))
                throw new ArgumentNullException(nameof(filePath), "Argument cannot be null or empty.");

            // The file stream is disposed once the overload below has copied its content into the
            // PDF stream.
            using (var stream = StreamHelper.Open(filePath, false, false, out _))
            {
                return AddSound(left, bottom, stream, samplingRate);
            }
        }

        /// <summary>
        /// The sound data goes into a new indirect stream with FlateDecode, written in decoded form
        /// so that the filter encodes it.
        /// </summary>
        internal PdfSoundAnnotation AddSound(double left, double bottom, System.IO.Stream stream, double samplingRate)
        {
            if (stream == null)
                throw new ArgumentNullException(nameof(stream), "Argument cannot be null or empty.");

            PdfStream soundObj = PdfStream.CreateIndirect();

            soundObj.Filters.AddFilter(Filters.PdfFilterType.FlateDecode);

            using (var soundStream = soundObj.Open(PdfStreamDataMode.Write, PdfStreamDataState.Decoded))
            {
                StreamExtensions.CopyTo(stream, soundStream);
            }

            // The decoded length is kept locally for the size text, 0 when unknown, and then
            // cleared from the stream object.
            int decodedLength = soundObj.DecodedLength ?? 0;

            soundObj.DecodedLength = null;

            // The sampling rate is stored in the sound stream's dictionary, not in the annotation.
            soundObj.Dictionary[PdfSoundAnnotation.SoundREntryInfo] = PdfNumber.Create(samplingRate);

            return AddSound(left, bottom, soundObj, decodedLength);
        }

        /// <summary>
        /// Sound is assigned before Add, as File is for file attachments.
        /// </summary>
        private PdfSoundAnnotation AddSound(double left, double bottom, PdfStream soundObj, int decodedLength)
        {
            PdfSoundAnnotation annotation = PdfSoundAnnotation.Create(PdfRectangle.Create(left, bottom, PdfAppearanceNames.GetSize(PdfAppearanceNames.ToName(PdfSoundIcon.Sound))));
            annotation.Sound = soundObj;

            Add(annotation);

            annotation.Flags = PdfAnnotationFlags.Print | PdfAnnotationFlags.NoZoom | PdfAnnotationFlags.NoRotate;
            // Integer division truncates to whole kilobytes, so 5000 bytes give Sound Clip (4 KB),
            // and below 1024 bytes no Description is set.
            if (decodedLength >= 1024)
                annotation.Description = String.Format(System.Globalization.NumberFormatInfo.InvariantInfo, "Sound Clip ({0} KB)", decodedLength / 1024);
            annotation.Subject = "Sound Attachment";

            PdfSoundAppearance appearance = annotation.Appearance;
            appearance.BeginInit();
            appearance.Icon = PdfSoundIcon.Sound;
            appearance.Color = PdfColor.FromRgb(0.25, 85 / 255d, 1);
            appearance.EndInit();

            return annotation;
        }
        #endregion
    }
}
