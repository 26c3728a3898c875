/*
 * Exposes named measurements of one rectangle for the calculators: its edges, size, halves, centre
 * and shorter side. Each is computed on read from the rectangle stored at construction.
 */
namespace External.Rendering.DocumentObjectModel.Shapes.GeometryProviders
{
    using System;
    using RalsaLin.Drawing;

    internal sealed class PresetGuides
    {
        private readonly Rect bounds;

        public PresetGuides(Rect bounds)
        {
            this.bounds = bounds;
        }

        public double l
        {
            get { return bounds.Left; }
        }

        public double t
        {
            get { return bounds.Top; }
        }

        public double r
        {
            get { return bounds.Right; }
        }

        public double b
        {
            get { return bounds.Bottom; }
        }

        public double w
        {
            get { return bounds.Width; }
        }

        public double h
        {
            get { return bounds.Height; }
        }

        /// <summary>
        /// Half the width; hd2 below is half the height.
        /// </summary>
        public double wd2
        {
            get { return w / 2; }
        }

        public double hd2
        {
            get { return h / 2; }
        }

        /// <summary>
        /// Horizontal centre; vc below is the vertical centre. A 200 x 100 box at (0,0) has its
        /// centre at (100, 50).
        /// </summary>
        public double hc
        {
            get { return l + wd2; }
        }

        public double vc
        {
            get { return t + hd2; }
        }

        /// <summary>
        /// Shorter side: 100 for a 200 x 100 box.
        /// </summary>
        public double ss
        {
            get { return Math.Min(w, h); }
        }
    }
}
