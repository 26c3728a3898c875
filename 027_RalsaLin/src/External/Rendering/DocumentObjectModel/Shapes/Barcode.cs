// Written from its callers in this library (no copy of it stands in the sources).
using System;
using System.Collections.Generic;

namespace External.Rendering.DocumentObjectModel.Shapes
{
    internal sealed class Barcode : DrawingObject
    {
    }

    internal enum BarcodeType
    {
        Codabar,
        Code128,
        Code39,
        EAN13,
        EAN8,
        ITF14,
        JAN13,
        JAN8,
        QR,
        UPCA,
        UPCE,
    }

    internal enum WrapTextType
    {
        Both,
        Left,
        Right,
        Largest,
    }

    internal enum LineEndType
    {
        None,
        Arrow,
        Triangle,
        Stealth,
        Diamond,
        Oval,
    }

    internal sealed class LineEndProperties
    {
    }
}
