using System;
using System.Collections.Generic;

namespace RalsaLin.Document.Drawing
{
    /// <summary>An arrow or other end of a line: its kind and its length and width (as DrawingML sizes them).</summary>
    public sealed class LineEndProperties
    {
        public LineEndType Type { get; set; }

        public LineEndLength Length { get; set; }

        public LineEndWidth Width { get; set; }

        internal LineEndProperties Clone() => (LineEndProperties)MemberwiseClone();
    }

    /// <summary>The position and size of a group's child coordinate space.</summary>
    internal sealed class LayoutData
    {
        public double Left { get; set; }

        public double Top { get; set; }

        public double Width { get; set; }

        public double Height { get; set; }

        public LayoutData Clone() => (LayoutData)MemberwiseClone();
    }

    /// <summary>A video from the web that a picture stands for: the HTML that embeds it and its size.</summary>
    public sealed class OnlineVideo
    {
        public OnlineVideo(string embeddedHtml, int width, int height)
        {
            EmbeddedHtml = embeddedHtml;
            Width = width;
            Height = height;
        }

        public string EmbeddedHtml { get; }

        public int Width { get; }

        public int Height { get; }

        internal OnlineVideo Clone() => (OnlineVideo)MemberwiseClone();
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

    /// <summary>A size relative to a page part, horizontally and vertically.</summary>
    public sealed class RelativeSize
    {
        public HorizontalPosition Horizontal { get; set; }

        public VerticalPosition Vertical { get; set; }

        internal RelativeSize Clone() => (RelativeSize)MemberwiseClone();
    }
}
