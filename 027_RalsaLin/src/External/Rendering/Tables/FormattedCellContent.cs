/*
 * Holds the laid-out content of one table cell: the source document elements plus the RenderInfo
 * array produced for them. Size, emptiness and breakability are all derived from that array.
 * Create picks this plain type, or the subclass that also carries floating drawings when the given
 * container holds any.
 */
using System.Diagnostics;
using External.Rendering.DocumentObjectModel;
using External.Rendering.DocumentObjectModel.Tables;
using External.Rendering.Shapes;
using External.Rendering;

namespace External.Rendering.Tables
{
	internal class FormattedCellContent : CellContent
	{
		/// <summary>
		/// Shared instance with null elements and render infos; it reports IsEmpty, and ToString
		/// returns an empty string without touching Elements.
		/// </summary>
		public static readonly FormattedCellContent Empty = new FormattedCellContent(null, null);

		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		private readonly DocumentElements elements;

		public RenderInfo[] RenderInfos { get; private set; }

		public override bool HasAnyFloatingDrawing
		{
			get { return false; }
		}

		public virtual IFloatingDrawingsContainer FloatingDrawingsContainer
		{
			get { return null; }
		}

		protected FormattedCellContent(DocumentElements elements, RenderInfo[] renderInfos)
		{
			this.elements = elements;
			this.RenderInfos = renderInfos;
		}

		public static FormattedCellContent Create(DocumentElements elements, RenderInfo[] renderInfos, IFloatingDrawingsContainer floatingDrawingsContainer)
		{
			// A container with no floating drawings is dropped, so only the subclass exposes a
			// non-null FloatingDrawingsContainer.
			return floatingDrawingsContainer == null || !floatingDrawingsContainer.HasAnyFloatingDrawing ? new FormattedCellContent(elements, renderInfos) : new FormattedCellContentWithFloatingDrawings(elements, renderInfos, floatingDrawingsContainer);
		}

		public override DocumentElements Elements
		{
			get { return elements; }
		}

		public override bool IsEmpty
		{
			get
			{
				return this.RenderInfos == null ||
				       this.RenderInfos.Length == 0;
			}
		}

		/// <summary>
		/// Breakable when there are several render infos, or a single paragraph laid out on more
		/// than one line.
		/// </summary>
		public override bool CanBeBreakable
		{
			get
			{
				if (this.RenderInfos == null)
					return false;
				return this.RenderInfos.Length > 1 ||
				       this.RenderInfos.Length == 1 &&
				       this.RenderInfos[0].FormatInfo is ParagraphFormatInfo &&
				       (this.RenderInfos[0].FormatInfo as ParagraphFormatInfo).LineCount > 1;
			}
		}

		public override double Height
		{
			get { return RenderInfo.GetTotalHeight(RenderInfos); }
		}

		public override double Width
		{
			get { return RenderInfo.GetTotalWidth(RenderInfos); }
		}

		public override bool IsFormatComplete
		{
			get { return ContentRenderer.IsFormatComplete(Elements, LastRenderInfo); }
		}

		/// <summary>
		/// Null when there are no render infos, which IsFormatComplete passes on to
		/// ContentRenderer.
		/// </summary>
		public RenderInfo LastRenderInfo
		{
			get
			{
				return (RenderInfos != null && RenderInfos.Length > 0) ? RenderInfos[RenderInfos.Length - 1] : null;
			}
		}

		public override string ToString()
		{
			return IsEmpty ? string.Empty : Elements.ToString();
		}
	}
}
