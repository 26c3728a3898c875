/*
 * Rubber stamp annotation icons, paired through PdfEnumName with the icon names written to PDF;
 * Unknown is 0 and has a null name. Values follow declaration order, so a member inserted mid-list
 * renumbers every member after it.
 */
using System.Reflection;

namespace RalsaLin.Pdf.Annotations
{
    [Obfuscation(Exclude=true)]
    internal enum PdfStampIcon
    {
        [PdfEnumName(null)]
        Unknown,
        /// <summary>
        /// Approved through ForPublicRelease carry no attribute; their member names are the
        /// fourteen standard PDF stamp names.
        /// </summary>
        Approved,
        Experimental,
        NotApproved,
        AsIs,
        Expired,
        NotForPublicRelease,
        Confidential,
        Final,
        Sold,
        Departmental,
        ForComment,
        TopSecret,
        Draft,
        ForPublicRelease,
        /// <summary>
        /// The StandardBusiness members shorten that prefix to SB in the written name, as in
        /// SBApproved for value 15.
        /// </summary>
        [PdfEnumName("SBApproved")]
        StandardBusinessApproved,
        [PdfEnumName("SBNotApproved")]
        StandardBusinessNotApproved,
        [PdfEnumName("SBDraft")]
        StandardBusinessDraft,
        [PdfEnumName("SBFinal")]
        StandardBusinessFinal,
        [PdfEnumName("SBCompleted")]
        StandardBusinessCompleted,
        [PdfEnumName("SBConfidential")]
        StandardBusinessConfidential,
        [PdfEnumName("SBForPublicRelease")]
        StandardBusinessForPublicRelease,
        [PdfEnumName("SBNotForPublicRelease")]
        StandardBusinessNotForPublicRelease,
        [PdfEnumName("SBForComment")]
        StandardBusinessForComment,
        [PdfEnumName("SBVoid")]
        StandardBusinessVoid,
        [PdfEnumName("SBPreliminaryResults")]
        StandardBusinessPreliminaryResults,
        [PdfEnumName("SBInformationOnly")]
        StandardBusinessInformationOnly,
        [PdfEnumName("SHWitness")]
        SignHereWitness,
        [PdfEnumName("SHInitialHere")]
        SignHereInitialHere,
        [PdfEnumName("SHSignHere")]
        SignHereSignHere,
        [PdfEnumName("SHAccepted")]
        SignHereAccepted,
        [PdfEnumName("SBRejected")]
        SignHereRejected,
        /// <summary>
        /// The names of the Dynamic members begin with #D.
        /// </summary>
        [PdfEnumName("#DRevised")]
        DynamicRevised,
        [PdfEnumName("#DReviewed")]
        DynamicReviewed,
        [PdfEnumName("#DReceived")]
        DynamicReceived,
        [PdfEnumName("#DApproved")]
        DynamicApproved,
        [PdfEnumName("#DConfidential")]
        DynamicConfidential
    }
}
