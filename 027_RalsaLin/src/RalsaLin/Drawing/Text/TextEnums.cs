namespace RalsaLin.Drawing.Text
{
    // Enums of the font engine.

    internal enum FontFormat
    {
        Unknown,
        TrueType,
        OpenType,
        TrueTypeOpenCollection,
        Bitmap,
        BitmapApple,
        CompositeFamily,
    }

    /// <summary>
    /// Strings of a font's name table; each value is the name ID it is read under
    /// (TrueTypeOpenFont casts it). FamilyName and FaceName are the typographic names (16, 17),
    /// the Win32 ones the legacy names (1, 2) they fall back to.
    /// </summary>
    internal enum FontStringId
    {
        Copyright = 0,
        Win32FamilyName = 1,
        Win32FaceName = 2,
        VersionString = 5,
        PostScriptName = 6,
        Trademark = 7,
        ManufacturerName = 8,
        DesignerName = 9,
        Description = 10,
        VendorUrl = 11,
        DesignerUrl = 12,
        LicenseDescription = 13,
        FamilyName = 16,
        FaceName = 17,
        SampleText = 19,
        WWSFamilyName = 21,
        WWSFaceName = 22,
    }

    /// <summary>What a font's licence allows an embedding document to do.</summary>
    internal enum FontEmbeddingRight
    {
        Installable,
        InstallableButNoSubsetting,
        InstallableButWithBitmapsOnly,
        InstallableButNoSubsettingAndWithBitmapsOnly,
        RestrictedLicense,
        PreviewAndPrint,
        PreviewAndPrintButNoSubsetting,
        PreviewAndPrintButWithBitmapsOnly,
        PreviewAndPrintButNoSubsettingAndWithBitmapsOnly,
        Editable,
        EditableButNoSubsetting,
        EditableButWithBitmapsOnly,
        EditableButNoSubsettingAndWithBitmapsOnly,
    }

    internal enum FontFamilyKind
    {
        Unknown,
        Serif,
        SansSerif,
        Monospace,
        Cursive,
        Fantasy,
    }
}

namespace RalsaLin.Drawing.Text.Formatting
{
    internal enum GlyphFlags
    {
        None = 0,
        UnsafeToBreak = 1,
    }

    internal enum TextFormattingMode
    {
        Default,
        WPF,
        WPFDisplay,
        HarfBuzz,
    }

    internal enum LineBreakCondition
    {
        BreakDesired,
        BreakPossible,
        BreakRestrained,
        BreakAlways,
        BreakForbidden,
    }

    internal enum TextLineElementType
    {
        Glyphs,
        // The line's callers name a glyph element by either name.
        GlyphRun = Glyphs,
        EmbeddedObject,
    }

    internal enum TextRunType
    {
        Characters,
        EmbeddedObject,
        EndOfLine,
        EndOfParagraph,
    }
}

namespace RalsaLin.Drawing.Legacy
{
    internal enum StringAlignment
    {
        Near,
        Center,
        Far,
    }

    internal enum LineAlignment
    {
        Near,
        Center,
        Far,
        BaseLine,
    }

    [System.Flags]
    internal enum TypefaceStyle
    {
        Regular = 0,
        Bold = 1,
        Italic = 2,
        BoldItalic = Bold | Italic,
    }
}

namespace RalsaLin.Drawing.Imaging.Options
{
    /// <summary>Rotations and flips numbered as GDI+ numbers them.</summary>
    internal enum RotateFlipType
    {
        RotateNoneFlipNone = 0,
        Rotate90FlipNone = 1,
        Rotate180FlipNone = 2,
        Rotate270FlipNone = 3,
        RotateNoneFlipX = 4,
        Rotate90FlipX = 5,
        RotateNoneFlipY = 6,
        Rotate90FlipY = 7,
    }
}

namespace RalsaLin.Pdf.Forms
{
    /// <summary>The flags of a submit-form action, bit for bit as the PDF specification numbers them.</summary>
    [System.Flags]
    internal enum PdfFormActionFlags
    {
        None = 0,
        ExcludeFields = 1,
        IncludeNoValueFields = 2,
        ExportFormat = 4,
        XFDF = 32,
        SubmitPDF = 256,
    }
}
