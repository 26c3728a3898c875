namespace RalsaLin.PDF.TextEngine
{
    // Records of the converter that no copy holds: its callers use them as field and parameter
    // types only (the reading and writing members that would fill them are empty in this part).
    public partial class RtfPdfConverter
    {
        internal struct StrRtfColor { }

        internal struct StrTab { }

        internal struct StrRtfParaFrameInfo { }

        internal struct StrShape { }

        internal struct StrShpGrp { }

        internal struct StrRtfOutGroup { }

        internal struct StrFont { }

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

        internal class ClsLinePtr { }
    }
}
