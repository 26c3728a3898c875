/*
 * Holds the look of a chart: pens for the chart-area border, axis lines, major and minor grid
 * lines and legend border, plus the chart-area background, series colors, font settings and a
 * rounded-corner flag. Default hands out a fresh instance on each read, so a caller can change the
 * returned style without touching any other chart's style.
 */
using System.Diagnostics;
using RalsaLin.Drawing;

namespace External.Rendering.DocumentObjectModel.Charts
{
    internal sealed class ChartStyle
    {
        public static ChartStyle Default
        {
            get
            {
                 return new ChartStyle();
            }
        }

        private ChartStyle()
        {
            // The chained assignment makes the axis line, major grid line, legend border and chart
            // area border start out as one shared Pen object. The minor grid line gets its own pen
            // on the next line. Assigning a new pen to one property later leaves the others
            // unchanged.
            axisLine = axisMajorGridLine = legendBorder = chartAreaBorder = new Pen(new Color(255, 134, 134, 134), 0.75, PenLineCap.Flat, PenLineJoin.Miter, 10, new DashStyle());
            axisMinorGridLine = new Pen(new Color(255, 183, 183, 183), 0.75, PenLineCap.Flat, PenLineJoin.Miter, 10, new DashStyle());
            chartAreaBackground = Colors.White;
        }

        public Pen ChartAreaBorder
        {
            get { return this.chartAreaBorder; }
            set { this.chartAreaBorder = value; }
        }

        public Color ChartAreaBackground
        {
            get { return this.chartAreaBackground; }
            set { this.chartAreaBackground = value; }
        }

        public Pen AxisLine
        {
            get { return this.axisLine; }
            set { this.axisLine = value; }
        }

        public Pen AxisMajorGridLine
        {
            get { return this.axisMajorGridLine; }
            set { this.axisMajorGridLine = value; }
        }

        public Pen AxisMinorGridLine
        {
            get { return this.axisMinorGridLine; }
            set { this.axisMinorGridLine = value; }
        }

        public Pen LegendBorder
        {
            get { return this.legendBorder; }
            set { this.legendBorder = value; }
        }

        /// <summary>
        /// The getter returns the array itself, not a copy.
        /// </summary>
        public Color[] SeriesColors
        {
            get { return this.seriesColors; }
            set { this.seriesColors = value; }
        }

        public string FontName
        {
            get { return this.fontName; }
            set { this.fontName = value; }
        }

        public double FontSize
        {
            get { return this.fontSize; }
            set { this.fontSize = value; }
        }

        public Color FontColor
        {
            get { return this.fontColor; }
            set { this.fontColor = value; }
        }

        public bool RoundedCorners
        {
            get { return this.roundedCorners; }
            set { this.roundedCorners = value; }
        }

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private Pen chartAreaBorder;
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private Pen axisLine;
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private Pen axisMajorGridLine;
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private Pen axisMinorGridLine;
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private Pen legendBorder;
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private Color chartAreaBackground;
        /// <summary>
        /// Every instance starts out referring to the one static DefaultSeriesColors array. Writing
        /// an element through SeriesColors therefore changes the colors seen by all instances that
        /// have not been given their own array.
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private Color[] seriesColors = DefaultSeriesColors;
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private string fontName = "Calibri";
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private double fontSize = 10; // default font size
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private Color fontColor = Colors.Black;
        /// <summary>
        /// Starts as false, and nothing in this class sets it.
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private bool roundedCorners;

        /// <summary>
        /// Static initializers run before the first instance is built, so the instance initializer
        /// for seriesColors always sees this array filled with its six colors.
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private static readonly Color[] DefaultSeriesColors =
            {
                new Color(0xFF, 0x4F, 0x81, 0xBD),
                new Color(0xFF, 0xC0, 0x50, 0x4D),
                new Color(0xFF, 0x9B, 0xBB, 0x59),
                new Color(0xFF, 0x80, 0x64, 0xA2),
                new Color(0xFF, 0x4B, 0xAC, 0xC6),
                new Color(0xFF, 0xF7, 0x96, 0x46),
            };
    }
}
