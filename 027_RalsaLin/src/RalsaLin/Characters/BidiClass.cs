using System;
using System.Collections.Generic;

namespace RalsaLin.Characters
{
    internal enum BidiClass
    {
        LeftToRight,
        RightToLeft,
        ArabicLetter,
        EuropeanNumber,
        EuropeanSeparator,
        EuropeanTerminator,
        EuropeanNumberTerminator = EuropeanTerminator,
        ArabicNumber,
        CommonSeparator,
        NonspacingMark,
        BoundaryNeutral,
        ParagraphSeparator,
        SegmentSeparator,
        WhiteSpace,
        OtherNeutral,
        LeftToRightEmbedding,
        LeftToRightOverride,
        RightToLeftEmbedding,
        RightToLeftOverride,
        PopDirectionalFormat,
        LeftToRightIsolate,
        RightToLeftIsolate,
        FirstStrongIsolate,
        PopDirectionalIsolate,
    }
}
