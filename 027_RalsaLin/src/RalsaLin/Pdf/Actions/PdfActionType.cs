/*
 * PDF action kinds; each renamed member is paired by PdfEnumName with the standard action type
 * name, and Unknown has a null name.
 */
using System.Reflection;

namespace RalsaLin.Pdf.Actions
{
    [Obfuscation(Exclude=true)]
    internal enum PdfActionType
    {
        [PdfEnumName(null)]
        Unknown,
        [PdfEnumName("GoTo")]
        GoToPageView,
        [PdfEnumName("Launch")]
        OpenFile,
        [PdfEnumName("Thread")]
        ReadArticle,
        [PdfEnumName("URI")]
        OpenWebLink,
        [PdfEnumName("Sound")]
        PlaySound,
        [PdfEnumName("Hide")]
        ShowHideField,
        [PdfEnumName("Named")]
        ExecuteMenuItem,
        /// <summary>
        /// SubmitForm, ResetForm and GoTo3DView carry no name attribute, since their member names
        /// already match the standard's names.
        /// </summary>
        SubmitForm,
        ResetForm,
        [PdfEnumName("ImportData")]
        ImportFormData,
        [PdfEnumName("SetOCGState")]
        SetLayerVisibility,
        GoTo3DView,
        [PdfEnumName("JavaScript")]
        RunJavaScript,
        [PdfEnumName("RichMediaExecute")]
        MultimediaOperation
    }
}
