/*
 * Sound annotation icons; Microphone and Sound take the PDF names Mic and Speaker.
 */
using System.Reflection;

namespace RalsaLin.Pdf.Annotations
{
    [Obfuscation(Exclude=true)]
    internal enum PdfSoundIcon
    {
        [PdfEnumName(null)]
        Unknown,
        Ear,
        [PdfEnumName("Mic")]
        Microphone,
        [PdfEnumName("Speaker")]
        Sound
    }
}
