/*
 * Enumerates the Times New Roman, Arial and Courier New face names, each with its bold, italic and
 * bold-italic variants, as spelled in PDF alternative font names.
 */
using System.Diagnostics.CodeAnalysis;
using System.Reflection;
using JetBrains.Annotations;

#pragma warning disable

namespace RalsaLin.Office.Pdf.Content.Text
{
    [ Obfuscation ]
    internal enum PdfStandardFontNameAlternative
        {
            /// <summary>
            /// Numbering starts at 1, so each family takes four consecutive values, from
            /// TimesNewRoman at 1 to CourierNewBoldItalic at 12, and the default value 0 matches no
            /// member.
            /// </summary>
            [ UsedImplicitly ]
            TimesNewRoman = 1,
            /// <summary>
            /// Each style variant carries an explicit name string that joins family and style with
            /// a comma, for example "TimesNewRoman,Bold"; the plain family members carry none.
            /// </summary>
            [ UsedImplicitly, PdfEnumName( "TimesNewRoman,Bold" ) ]
            TimesNewRomanBold,
            [ UsedImplicitly, PdfEnumName( "TimesNewRoman,Italic" ) ]
            TimesNewRomanItalic,
            [ UsedImplicitly, PdfEnumName( "TimesNewRoman,BoldItalic" ) ]
            TimesNewRomanBoldItalic,
            [ UsedImplicitly ]
            Arial,
            [ UsedImplicitly, PdfEnumName( "Arial,Bold" ) ]
            ArialBold,
            [ UsedImplicitly, PdfEnumName( "Arial,Italic" ) ]
            ArialItalic,
            [ UsedImplicitly, PdfEnumName( "Arial,BoldItalic" ) ]
            ArialBoldItalic,
            [ UsedImplicitly ]
            CourierNew,
            [ UsedImplicitly, PdfEnumName( "CourierNew,Bold" ) ]
            CourierNewBold,
            [ UsedImplicitly, PdfEnumName( "CourierNew,Italic" ) ]
            CourierNewItalic,
            [ UsedImplicitly, PdfEnumName( "CourierNew,BoldItalic" ) ]
            CourierNewBoldItalic
        }
}
#pragma warning restore
