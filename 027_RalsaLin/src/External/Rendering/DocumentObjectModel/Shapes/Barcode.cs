using System;
using System.Collections.Generic;

namespace External.Rendering.DocumentObjectModel.Shapes
{
    /// <summary>A barcode or QR code drawn in a paragraph: its data, symbology, colours and label.</summary>
    internal sealed class Barcode : DrawingObject
    {
        public string Data { get; set; }
        public BarcodeType BarcodeType { get; set; }
        public double Height { get; set; }
        public bool DisplayText { get; set; }
        public bool AddStartStopCharacters { get; set; }
        /// <summary>The QR error correction level, 0 (L) to 3.</summary>
        public int QrErrorCorrectionLevel { get; set; }
        /// <summary>The QR module size in percent of the default.</summary>
        public double Scaling { get; set; } = 100;
        public RalsaLin.Drawing.Color ForegroundColor { get; set; } = RalsaLin.Drawing.Colors.Black;
        public RalsaLin.Drawing.Color BackgroundColor { get; set; } = RalsaLin.Drawing.Colors.White;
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

    /// <summary>An end of a line as the renderer draws it: its kind and its length and width in points.</summary>
    internal sealed class LineEndProperties
    {
        public LineEndType Type { get; set; }
        public double Length { get; set; }
        public double Width { get; set; }
    }
}
