using System;
using System.Diagnostics;

using RalsaLin.Document.Drawing;
using RalsaLin.Document.Visitors;

namespace RalsaLin.Document
{
    /// <summary>
    /// Represents a chart element that is defined in the document model. To create charts the RalsaLin.Spreadsheet library must be loaded.
    /// </summary>
    public sealed class Chart : DrawingElement
    {
        /// <summary>
        /// Gets or sets the chart tag.
        /// </summary>
        /// <value>
        /// The chart tag.
        /// </value>
        internal object ChartTag { get; set; }

        /// <summary>
        /// Gets an instance of a chart in the document. Charts are only available if RalsaLin.Spreadsheet library is loaded.
        /// </summary>
        /// <value>
        /// The excel chart.
        /// </value>
        public object ExcelChart { get; private set; }

        /// <summary>
        /// Initializes a new instance of the <see cref="Chart" /> class.
        /// </summary>
        /// <param name="document">The document.</param>
        /// <param name="excelChart">The excel chart.</param>
        internal Chart(DocumentModel document, object excelChart)
            : base(document)
        {
            this.ExcelChart = excelChart;
        }

        /// <summary>
        /// Initializes a new instance of the <see cref="Chart" /> class.
        /// </summary>
        /// <param name="document">The document.</param>
        /// <param name="chartType">Type of the chart.</param>
        /// <param name="chartGrouping">The chart grouping.</param>
        /// <param name="layout">The layout.</param>
        public Chart(DocumentModel document, ChartType chartType, ChartGrouping chartGrouping,
            Layout layout)
            : this(document, chartType, chartGrouping)
        {
            Layout = layout;
        }

        /// <summary>
        /// Initializes a new instance of the <see cref="Chart" /> class.
        /// </summary>
        /// <param name="document">The document.</param>
        /// <param name="chartType">Type of the chart.</param>
        /// <param name="layout">The layout.</param>
        public Chart(DocumentModel document, ChartType chartType, Layout layout)
            : this(document, chartType)
        {
            Layout = layout;
        }

        /// <summary>
        /// Initializes a new instance of the <see cref="Chart" /> class.
        /// </summary>
        /// <param name="document">The document.</param>
        /// <param name="chartType">Type of the chart.</param>
        /// <param name="chartGrouping">The chart grouping.</param>
        public Chart(DocumentModel document, ChartType chartType, ChartGrouping chartGrouping)
            : base(document)
        {
            if (!SpreadsheetUtility.IsLoaded)
                throw new NotSupportedException("Charts are currently not supported. To be able to work with charts you must load RalsaLin.Spreadsheet library. For more info visit http://docs.example/document/examples/word-charts/213 ");

            ExcelChart = SpreadsheetUtility.CreateChart(chartType, chartGrouping);
        }

        /// <summary>
        /// Initializes a new instance of the <see cref="Chart" /> class.
        /// </summary>
        /// <param name="document">The document.</param>
        /// <param name="chartType">Type of the chart.</param>
        public Chart(DocumentModel document, ChartType chartType)
            : base(document)
        {
            if (!SpreadsheetUtility.IsLoaded)
                throw new NotSupportedException("Charts are currently not supported. To be able to work with charts you must load RalsaLin.Spreadsheet library. For more info visit http://docs.example/document/examples/word-charts/213 ");

            ExcelChart = SpreadsheetUtility.CreateChart(chartType, null);
        }

        /// <summary>
        /// Gets the type of the element.
        /// </summary>
        /// <value>
        /// The type of the element.
        /// </value>
        public override ElementType ElementType
        {
            get { return ElementType.Chart; }
        }

        /// <summary>
        /// Gets the type of the chart.
        /// </summary>
        /// <value>
        /// The type of the chart.
        /// </value>
        public ChartType ChartType
        {
            get { return SpreadsheetUtility.GetChartType(ExcelChart); }
        }

        /// <summary>
        /// Clones this instance.
        /// </summary>
        /// <returns></returns>
        public Chart Clone()
        {
            return (Chart)Clone(false);
        }

        /// <summary>
        /// Gets the debugger display.
        /// </summary>
        /// <value>
        /// The debugger display.
        /// </value>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        protected override string DebuggerDisplay
        {
            get { return ExcelChart.ToString(); }
        }

        internal override Element CreateCloneInstance(DocumentModel destinationDocument)
        {
            return new Chart(destinationDocument, SpreadsheetUtility.CloneChart(ExcelChart));
        }

        internal override void Accept(IElementVisitor visitor)
        {
            visitor.Visit(this);
        }
    }
}
