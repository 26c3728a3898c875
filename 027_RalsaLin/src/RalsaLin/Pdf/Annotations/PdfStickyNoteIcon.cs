/*
 * Text annotation icons; Unknown has a null name, TextNote writes Note, and InsertText writes
 * Insert.
 */
using System.Reflection;

namespace RalsaLin.Pdf.Annotations
{
    [Obfuscation(Exclude=true)]
    internal enum PdfStickyNoteIcon
    {
        [PdfEnumName(null)]
        Unknown,
        /// <summary>
        /// Checkmark writes Check, while InsertTextCheckmark writes Checkmark, so member and PDF
        /// names cross over.
        /// </summary>
        [PdfEnumName("Check")]
        Checkmark,
        [PdfEnumName("Checkmark")]
        InsertTextCheckmark,
        Circle,
        Comment,
        Cross,
        CrossHairs,
        Help,
        [PdfEnumName("Insert")]
        InsertText,
        Key,
        NewParagraph,
        [PdfEnumName("Note")]
        TextNote,
        Paragraph,
        RightArrow,
        RightPointer,
        Star,
        UpArrow,
        UpLeftArrow
    }
}
