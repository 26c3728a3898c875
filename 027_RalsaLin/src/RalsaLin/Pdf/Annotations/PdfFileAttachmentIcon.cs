/*
 * Icons for a file attachment annotation; Attachment takes the PDF name PushPin, and Unknown a
 * null name.
 */
using System.Reflection;

namespace RalsaLin.Pdf.Annotations
{
    [Obfuscation(Exclude=true)]
    internal enum PdfFileAttachmentIcon
    {
        [PdfEnumName(null)]
        Unknown,
        Graph,
        Paperclip,
        [PdfEnumName("PushPin")]
        Attachment,
        Tag,
        None
    }
}
