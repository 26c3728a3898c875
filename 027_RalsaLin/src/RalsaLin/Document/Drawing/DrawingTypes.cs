// Written from its callers in this library (no copy of it stands in the sources).
using System;
using System.Collections.Generic;

namespace RalsaLin.Document.Drawing
{
    public sealed class LineEndProperties
    {
    }

    internal sealed class LayoutData
    {
    }

    public sealed class OnlineVideo
    {
    }

    public enum PenCompoundType
    {
        Double,
        ThickThin,
        ThinThick,
        Triple,
        Simple,
        Single,
    }

    public struct RelativeSize
    {
    }
}
