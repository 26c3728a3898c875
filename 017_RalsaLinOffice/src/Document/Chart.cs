using System.Diagnostics;
using RalsaLin.Office.Document.Drawing;
using RalsaLin.Office.Document.Utilities.Spreadsheet;
using System;
using System.Diagnostics.CodeAnalysis;
using System.Windows;
using RalsaLin.Office.Document.Utilities;
using RalsaLin.Office.Document.Visitors;

namespace RalsaLin.Office.Document
{
	/// <summary>
	/// Represents a chart in a document.
	/// </summary>
	public sealed class Chart : DrawingElement
	{
		/// <summary>
		/// Opaque slot for internal code; not copied by CreateCloneInstance.
		/// </summary>
		internal object ChartTag { get; set; }

		/// <summary>
		/// Represents the GemBox.Spreadsheet chart.
		/// </summary>
		public object ExcelChart { get; private set; }

		/// <summary>
		/// Wraps an existing spreadsheet chart object, used when cloning; skips the library-loaded
		/// check done by the public constructors.
		/// </summary>
		internal Chart(DocumentModel document, object excelChart) : base(document)
		{
			ExcelChart = excelChart;
		}

		/// <summary>
		/// Initializes a new instance of the <see cref="Chart" /> class.
		/// </summary>
		/// <param name="document">The document in which the chart will be used.</param>
		/// <param name="chartType">Type of the chart.</param>
		/// <param name="chartGrouping">The chart grouping.</param>
		/// <param name="layout">The chart layout.</param>
		/// <exception cref="System.ArgumentNullException">Thrown when <paramref name="document"/> parameters is <c>null</c>.</exception>
		/// <exception cref="GemBox.Spreadsheet.SpreadsheetException">Thrown when GemBox.Spreadsheet component library is loaded with a free version.</exception>
		/// <exception cref="System.NotSupportedException">Thrown when GemBox.Spreadsheet component library is not loaded, see http://gemboxsoftware.com/document/examples/word-charts/213 for more details.</exception>
		public Chart(DocumentModel document, ChartType chartType, ChartGrouping chartGrouping, Layout layout) :
			this(document, chartType, chartGrouping)
		{
			// Layout is set after the chained constructor has created the underlying chart.
			this.Layout = layout;
		}

		/// <summary>
		/// Initializes a new instance of the <see cref="Chart" /> class. 
		/// </summary>
		/// <param name="document">The document in which the chart will be used.</param>
		/// <param name="chartType">Type of the chart.</param>
		/// <param name="layout">The chart layout.</param>
		/// <exception cref="System.ArgumentNullException">Thrown when <paramref name="document"/> parameters is <c>null</c>.</exception>
		/// <exception cref="GemBox.Spreadsheet.SpreadsheetException">Thrown when GemBox.Spreadsheet component library is loaded with a free version.</exception>
		/// <exception cref="System.NotSupportedException">Thrown when GemBox.Spreadsheet component library is not loaded, see http://gemboxsoftware.com/document/examples/word-charts/213 for more details.</exception>
		public Chart(DocumentModel document, ChartType chartType, Layout layout) :	this(document, chartType)
		{
			this.Layout = layout;
		}

		/// <summary>
		/// Initializes a new instance of the <see cref="Chart" /> class.
		/// </summary>
		/// <param name="document">The document in which the chart will be used.</param>
		/// <param name="chartType">Type of the chart.</param>
		/// <param name="chartGrouping">The chart grouping.</param>
		/// <exception cref="System.ArgumentNullException">Thrown when <paramref name="document"/> parameters is <c>null</c>.</exception>
		/// <exception cref="GemBox.Spreadsheet.SpreadsheetException">Thrown when GemBox.Spreadsheet component library is loaded with a free version.</exception>
		/// <exception cref="System.NotSupportedException">Thrown when GemBox.Spreadsheet component library is not loaded, see http://gemboxsoftware.com/document/examples/word-charts/213 for more details.</exception>
		public Chart(DocumentModel document, ChartType chartType, ChartGrouping chartGrouping) : base(document)
		{
			// The spreadsheet library must be loaded before any chart object can be created;
			// otherwise construction fails before ExcelChart is set.
			if (!SpreadsheetUtility.IsLoaded)
				throw new NotSupportedException("Charts are currently not supported. To be able to work with charts you must load GemBox.Spreadsheet library. For more info visit http://gemboxsoftware.com/document/examples/word-charts/213 ");

			// All chart data lives in the spreadsheet chart object; this element only holds a
			// reference to it.
			ExcelChart = SpreadsheetUtility.CreateChart(chartType, chartGrouping);
		}

		/// <summary>
		/// Initializes a new instance of the <see cref="Chart" /> class.
		/// </summary>
		/// <param name="document">The document in which the chart will be used.</param>
		/// <param name="chartType">Type of the chart.</param>
		/// <exception cref="System.ArgumentNullException">Thrown when <paramref name="document"/> parameters is <c>null</c>.</exception>
		/// <exception cref="GemBox.Spreadsheet.SpreadsheetException">Thrown when GemBox.Spreadsheet component library is loaded with a free version.</exception>
		/// <exception cref="System.NotSupportedException">Thrown when GemBox.Spreadsheet component library is not loaded, see http://gemboxsoftware.com/document/examples/word-charts/213 for more details.</exception>
		public Chart(DocumentModel document, ChartType chartType) : base(document)
		{
			if (!SpreadsheetUtility.IsLoaded)
				throw new NotSupportedException("Charts are currently not supported. To be able to work with charts you must load GemBox.Spreadsheet library. For more info visit http://gemboxsoftware.com/document/examples/word-charts/213 ");

			// Null grouping lets the spreadsheet utility pick its own default grouping for the
			// chart type.
			ExcelChart = SpreadsheetUtility.CreateChart(chartType, null);
		}

		/// <summary>
		/// Gets the type of the element.
		/// </summary>
		/// <value>The type of the element.</value>
		public override ElementType ElementType => ElementType.Chart;

		/// <summary>
		/// Gets the type of the chart.
		/// </summary>
		/// <value>The type of the chart.</value>
		public ChartType ChartType => SpreadsheetUtility.GetChartType(ExcelChart);

		/// <summary>
		/// Creates a new object as a copy of this instance.
		/// </summary>
		/// <returns>A copy of this chart instance.</returns>
		public Chart Clone()
		{
			// False is passed to the base clone; a chart has no child elements to copy.
			return (Chart)Clone(false);
		}

		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		protected override string DebuggerDisplay => ExcelChart.ToString();

		/// <summary>
		/// The new chart gets a separate spreadsheet chart from CloneChart, so edits to the copy do
		/// not touch the source.
		/// </summary>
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
