namespace RalsaLin.PDF.TextEngine
{
    // Records of the converter: most are used as field and parameter types only;
    // StrFont and ClsLinePtr hold the script that the RTF reader fills (RtfReader.ImportRtfTextLine).
    public partial class RtfPdfConverter
    {
        internal struct StrRtfColor { }

        internal struct StrTab { }

        internal struct StrRtfParaFrameInfo { }

        internal struct StrShape { }

        internal struct StrShpGrp { }

        internal struct StrRtfOutGroup { }

        /// <summary>A font of the script: its face, size (twips) and styles (FontStyle bits).</summary>
        internal struct StrFont
        {
            internal string TypeFace;
            internal int TwipsSize;
            internal int style;
        }

        internal struct StrRtfTableLevel { }

        internal struct StrXmlStyle { }

        internal struct StrXmlRels { }

        internal struct StrXmlShapeId { }

        internal struct StrXmlFont { }

        internal struct StrXmlFile { }

        internal struct StrAltChunk { }

        internal struct StrXmlNote { }

        internal struct StrRtfObject { }

        internal struct StrStyleId { }

        internal class ClsExp { }

        /// <summary>A paragraph of the script: its pieces of text and the font id of each.</summary>
        internal class ClsLinePtr
        {
            internal readonly System.Collections.Generic.List<string> text = new System.Collections.Generic.List<string>();
            internal readonly System.Collections.Generic.List<int> font = new System.Collections.Generic.List<int>();
        }
    }
}
