/*
 * Deep-copies a tree of document elements into a destination document by walking it with a
 * visitor. Each Visit method passes its element to a generic Clone step. Clone makes the
 * destination instance, lets a per-type ImportData hook copy data, attaches the copy to the
 * collection on top of a stack, copies custom markup and then recurses into the element's child
 * collections. The first element cloned becomes the result, and each later clone is appended to
 * the most recently pushed destination collection, so the stack follows the nesting of the source
 * tree. The sealed subclass fills the hooks through an ImportMapping and is used only through its
 * static Import method.
 */
using System.Collections.Generic;
using System.Linq;
using RalsaLin.Office.Document.CustomMarkups;
using RalsaLin.Office.Document.Drawing;
using RalsaLin.Office.Document.StyleImplementation;
using RalsaLin.Office.Document.Tables;
using RalsaLin.Office.Document.Tracking;

namespace RalsaLin.Office.Document.Visitors
{
	/// <summary>
	/// Handles traversal and attachment. Its ImportData hooks are empty, so a subclass copies data
	/// only for the types it overrides.
	/// </summary>
	internal abstract class ImportBaseVisitor : IElementVisitor
	{
		/// <summary>
		/// Owns every clone. When the visited element is a DocumentModel, this document is also
		/// used as the clone itself.
		/// </summary>
		private readonly DocumentModel destinationDocument;
		/// <summary>
		/// When false, only the visited element is cloned and its child collections are not walked.
		/// The protected CloneChildren overload, which Field uses, does not check this flag.
		/// </summary>
		private readonly bool cloneChildren;

		/// <summary>
		/// Destination collections currently being filled, innermost on top. It is created on first
		/// use by the property below.
		/// </summary>
		private Stack<ElementCollection> elementCollections;

		/// <summary>
		/// Root clone. The first Clone call on this visitor sets it and nothing replaces it
		/// afterwards, so it is the value Import returns.
		/// </summary>
		protected Element Clon
		{
			get;
			private set;
		}

		protected ImportBaseVisitor(DocumentModel destinationDocument, bool cloneChildren)
		{
			this.destinationDocument = destinationDocument;
			this.cloneChildren = cloneChildren;
		}

		private Stack<ElementCollection> ElementCollections
		{
			get
			{
				if (this.elementCollections == null)
					this.elementCollections = new Stack<ElementCollection>();
				return this.elementCollections;
			}
		}

		#region ImportData
		/// <summary>
		/// Per-type hooks that Clone calls after the clone instance exists and before the clone
		/// joins its parent collection. The bodies here are empty, so a type that is not overridden
		/// keeps only what CreateCloneInstance and CustomMarkupHelper give it.
		/// </summary>
		protected virtual void ImportData(DocumentModel source, DocumentModel destination)
		{
		}

		protected virtual void ImportData(Section source, Section destination)
		{
		}

		protected virtual void ImportData(HeaderFooter source, HeaderFooter destination)
		{
		}

		protected virtual void ImportData(Paragraph source, Paragraph destination)
		{
		}

		protected virtual void ImportData(Table source, Table destination)
		{
		}

		protected virtual void ImportData(TableRow source, TableRow destination)
		{
		}

		protected virtual void ImportData(TableCell source, TableCell destination)
		{
		}

		protected virtual void ImportData(Field source, Field destination)
		{
		}

		protected virtual void ImportData(Hyperlink source, Hyperlink destination)
		{
		}

		protected virtual void ImportData(PreservedDrawingElement source, PreservedDrawingElement destination)
		{
		}

		protected virtual void ImportData(Shape source, Shape destination)
		{
		}

		protected virtual void ImportData(Group source, Group destination)
		{
		}

		protected virtual void ImportData(TextBox source, TextBox destination)
		{
		}

		protected virtual void ImportData(Picture source, Picture destination)
		{
		}

		protected virtual void ImportData(Run source, Run destination)
		{
		}

		protected virtual void ImportData(BookmarkStart source, BookmarkStart destination)
		{
		}

		protected virtual void ImportData(BookmarkEnd source, BookmarkEnd destination)
		{
		}

		protected virtual void ImportData(SpecialCharacter source, SpecialCharacter destination)
		{
		}

		protected virtual void ImportData(PreservedInline source, PreservedInline destination)
		{
		}

		protected virtual void ImportData(TableOfEntries source, TableOfEntries destination)
		{
		}

		protected virtual void ImportData(Note source, Note destination)
		{
		}

		protected virtual void ImportData(BlockContentControl source, BlockContentControl destination)
		{
		}

		protected virtual void ImportData(InlineContentControl source, InlineContentControl destination)
		{
		}

		protected virtual void ImportData(Chart source, Chart destination)
		{
		}

		protected virtual void ImportData(CommentStart source, CommentStart destination)
		{
		}

		protected virtual void ImportData(CommentEnd source, CommentEnd destination)
		{
		}

		protected virtual void ImportData(Comment source, Comment destination)
		{
		}

		protected virtual void ImportData(MoveRangeSeparator source, MoveRangeSeparator destination)
		{
		}

		protected virtual void ImportData(AlignmentTab source, AlignmentTab destination)
		{
		}
		#endregion

		private void Clone<T>(T source, System.Action<T, T> actionOnClone) where T : Element
		{
			// A DocumentModel is not duplicated: the destination document stands in as its clone,
			// so importing a whole document fills the existing destination.
			Element clon = (source.ElementType == ElementType.DocumentModel ? (Element)this.destinationDocument : source.CreateCloneInstance(this.destinationDocument));
			// Root case: no parent collection has been pushed yet, so the clone is only recorded
			// and not added anywhere.
			if (Clon == null)
			{
				Clon = clon;
				actionOnClone((T)source, (T)clon);
			}
			else
			{
				// ImportData runs before Add, so the clone already carries its imported data when
				// it joins the parent. Peek returns the collection pushed by the enclosing
				// CloneChildren call.
				actionOnClone((T)source, (T)clon);
				ElementCollections.Peek().Add(clon);
			}

			//Copy custom markup from source fields to clone fields
			CustomMarkupHelper.Clone(clon, source);

			// Children are cloned last, so their clones are appended to collections of a parent
			// that is already in place.
			CloneChildren(source, clon);
		}

		/// <summary>
		/// Pushes the destination collection so that each visited source item appends its clone
		/// there, then pops so the caller's collection is on top again. Example: for a section with
		/// two paragraphs, the section's collection is pushed. Paragraph one is cloned and added,
		/// and its own runs are pushed and popped inside that visit. Paragraph two follows.
		/// </summary>
		protected void CloneChildren(ElementCollection sourceItems, ElementCollection destinationItems)
		{
			this.ElementCollections.Push(destinationItems);

			foreach (var i in sourceItems)
			{
				i.Accept(this);
			}

			this.ElementCollections.Pop();
		}

		/// <summary>
		/// Pairs the source's content collections with the clone's by position. The loop stops when
		/// either enumerator runs out, so with two source collections and one clone collection only
		/// the first pair is filled.
		/// </summary>
		private void CloneChildren(Element source, Element clon)
		{
			if (!cloneChildren)
				return;

			var sourceWithChildren = source as IContentElement;
			if (sourceWithChildren != null)
			{
				var sourceChildsEnumerator = sourceWithChildren.Content.GetEnumerator();
				// Assumes that a clone of a content element is itself an IContentElement;
				// otherwise this cast throws InvalidCastException.
				var clonChildsEnumerator = ((IContentElement)clon).Content.GetEnumerator();

				while (sourceChildsEnumerator.MoveNext() && clonChildsEnumerator.MoveNext())
				{
					this.CloneChildren(sourceChildsEnumerator.Current, clonChildsEnumerator.Current);
				}
			}
		}

		/// <summary>
		/// Each Visit passes its element and a method group to Clone. Overload resolution on the
		/// parameter type picks the matching ImportData hook, and virtual dispatch then runs the
		/// subclass override.
		/// </summary>
		public void Visit(DocumentModel document)
		{
			this.Clone(document, ImportData);
		}

		public void Visit(Section section)
		{
			this.Clone(section, ImportData);
		}

		public void Visit(HeaderFooter headerFooter)
		{
			this.Clone(headerFooter, ImportData);
		}

		public void Visit(Paragraph paragraph)
		{
			this.Clone(paragraph, ImportData);
		}

		public void Visit(Table table)
		{
			this.Clone(table, this.ImportData);
		}

		public void Visit(TableRow tableRow)
		{
			this.Clone(tableRow, this.ImportData);
		}

		public void Visit(TableCell tableCell)
		{
			this.Clone(tableCell, this.ImportData);
		}

		public void Visit(BookmarkStart bookmarkStart)
		{
			this.Clone(bookmarkStart, ImportData);
		}

		public void Visit(BookmarkEnd bookmarkEnd)
		{
			this.Clone(bookmarkEnd, ImportData);
		}

		public void Visit(Field field)
		{
			this.Clone(field, this.ImportData);
		}

		public void Visit(Hyperlink hyperlink)
		{
			this.Clone(hyperlink, ImportData);
		}

		public void Visit(PreservedDrawingElement preservedDrawingElement)
		{
			this.Clone(preservedDrawingElement, ImportData);
		}

		public void Visit(Shape shape)
		{
			this.Clone(shape, this.ImportData);
		}

		public void Visit(Group shape)
		{
			this.Clone(shape, this.ImportData);
		}


		public void Visit(TextBox textBox)
		{
			this.Clone(textBox, this.ImportData);
		}

		public void Visit(Picture picture)
		{
			this.Clone(picture, this.ImportData);
		}

		public void Visit(Run run)
		{
			this.Clone(run, this.ImportData);
		}

		public void Visit(SpecialCharacter breakElement)
		{
			this.Clone(breakElement, this.ImportData);
		}

		public void Visit(PreservedInline preservedInline)
		{
			this.Clone(preservedInline, this.ImportData);
		}

		public void Visit(TableOfEntries toc)
		{
			this.Clone(toc, this.ImportData);
		}

		public void Visit(Note note)
		{
			this.Clone(note, this.ImportData);
		}

		public void Visit(BlockContentControl blockContentControl)
		{
			this.Clone(blockContentControl, this.ImportData);
		}

		public void Visit(InlineContentControl inlineContentControl)
		{
			this.Clone(inlineContentControl, this.ImportData);
		}

		public void Visit(Chart chart)
		{
			this.Clone(chart, this.ImportData);
		}

		public void Visit(CommentStart commentStart)
		{
			this.Clone(commentStart, this.ImportData);
		}

		public void Visit(CommentEnd commentEnd)
		{
			this.Clone(commentEnd, this.ImportData);
		}

		public void Visit(Comment comment)
		{
			this.Clone(comment, this.ImportData);
		}

		public void Visit(MoveRangeSeparator moveRangeSeparator)
		{
			this.Clone(moveRangeSeparator, this.ImportData);
		}

		public void Visit(AlignmentTab alignmentTab)
		{
			this.Clone(alignmentTab, this.ImportData);
		}
	}

	/// <summary>
	/// The constructor is private, so instances exist only inside Import, one fresh visitor per
	/// call.
	/// </summary>
	internal sealed class ImportVisitor : ImportBaseVisitor
	{
		/// <summary>
		/// Supplies the destination document and the style, format and relationship mappings used
		/// by every hook below.
		/// </summary>
		private readonly ImportMapping map;

		private ImportVisitor(bool cloneChildren, ImportMapping map)
			: base(map.DestinationDocument, cloneChildren)
		{
			this.map = map;
		}

		protected override void ImportData(DocumentModel source, DocumentModel destination)
		{
			//In order to solve some inconsitencies in other applications (like unexisting styles)
			//We prefer to extract all the styles from the document and import all of them
			//And if one is already in the new document we will override it.
			foreach (Style style in source.Styles)
			{
				// Every source style is mapped before any of the document's format data is
				// imported.
				map.GetOrAddDestinationStyle(style);
			}

			map.ImportFormatData<CharacterFormatData>(source, destination, true);
			map.ImportFormatData<ParagraphFormatData>(source, destination, true);
		}

		/// <summary>
		/// Paragraph format data comes first. List data follows only when the source has any, then
		/// character data, then preserved relationships.
		/// </summary>
		protected override void ImportData(Paragraph source, Paragraph destination)
		{
			map.ImportFormatData<ParagraphFormatData>(source, destination, true);
			if (source.listFormatData != null)
				map.ImportListFormatData(source, destination, true);
			map.ImportFormatData<CharacterFormatData>(source, destination, true);
			map.ImportPreservedElementsRelationships(source, destination);
		}

		protected override void ImportData(Table source, Table destination)
		{
			map.ImportFormatData<TableFormatData>(source, destination, true);
			// Metadata is cloned only when the source has some; otherwise the destination keeps
			// the metadata it was created with.
			if (source.HasMetadata)
				destination.Metadata = source.Metadata.Clone();

			map.ImportPreservedElementsRelationships(source, destination);
		}

		protected override void ImportData(TableRow source, TableRow destination)
		{
			map.ImportFormatData<TableRowFormatData>(source, destination, true);
			map.ImportFormatData<TableOverrideFormatData>(source, destination, true);

			map.ImportPreservedElementsRelationships(source, destination);
		}

		protected override void ImportData(TableCell source, TableCell destination)
		{
			map.ImportFormatData<TableCellFormatData>(source, destination, true);
			map.ImportPreservedElementsRelationships(source, destination);
		}

		protected override void ImportData(Field source, Field destination)
		{
			// The flags and PreservedCustomData are assigned directly, without a Clone call.
			destination.IsDirty = source.IsDirty;
			destination.IsLocked = source.IsLocked;
			destination.PreservedCustomData = source.PreservedCustomData;
			// Uses the stack-based overload, so instruction clones land in
			// destination.InstructionInlines rather than in the field's parent. This happens even
			// when cloneChildren is false.
			this.CloneChildren(source.InstructionInlines, destination.InstructionInlines);
			map.ImportFormatData<CharacterFormatData>(source, destination, true);
			map.ImportPreservedElementsRelationships(source, destination);
		}

		protected override void ImportData(Run source, Run destination)
		{
			map.ImportFormatData<CharacterFormatData>(source, destination, true);
			map.ImportPreservedElementsRelationships(source, destination);
		}

		protected override void ImportData(SpecialCharacter source, SpecialCharacter destination)
		{
			map.ImportFormatData<CharacterFormatData>(source, destination, true);
			map.ImportPreservedElementsRelationships(source, destination);
		}

		protected override void ImportData(Note source, Note destination)
		{
			map.ImportFormatData<CharacterFormatData>(source, destination, true);
			map.ImportPreservedElementsRelationships(source, destination);
		}

		protected override void ImportData(PreservedInline source, PreservedInline destination)
		{
			map.ImportFormatData<CharacterFormatData>(source, destination, true);
			map.ImportPreservedElementsRelationships(source, destination);
		}

		/// <summary>
		/// Shared by Shape, and through it TextBox and Picture, as well as Group and Chart. Layout
		/// is cloned, metadata is cloned only if present, and Tag is assigned directly.
		/// </summary>
		private void ImportDrawingData(DrawingElement source, DrawingElement destination)
		{
			map.ImportFormatData<CharacterFormatData>(source, destination, true);
			destination.Layout = source.Layout.Clone();
			if (source.HasMetadata)
				destination.Metadata = source.Metadata.Clone();
			destination.Tag = source.Tag;
			map.ImportPreservedElementsRelationships(source, destination);
		}

		protected override void ImportData(PreservedDrawingElement source, PreservedDrawingElement destination)
		{
			// We skip that, cause preserved element import its childs by itself
		}

		protected override void ImportData(Shape source, Shape destination)
		{
			this.ImportDrawingData(source, destination);

			destination.SetShapeTypeUnsafe(source.ShapeType);

			// A set fill is cloned. Without one, FallbackFill is cloned only when it is not null.
			// Outline follows the same rule.
			if (source.HasFill)
				destination.Fill = source.Fill.Clone();
			else if (source.FallbackFill != null)
				destination.FallbackFill = source.FallbackFill.Clone();

			if (source.HasOutline)
				destination.Outline = source.Outline.Clone();
			else if (source.FallbackOutline != null)
				destination.FallbackOutline = source.FallbackOutline.Clone();

			// A new dictionary is built, so later edits to either element's adjust values do not
			// reach the other. The double values themselves are copied.
			destination.AdjustValues = new Dictionary<string, double>(source.AdjustValues);
			destination.HorizontalRule = source.HorizontalRule;
		}

		protected override void ImportData(Group source, Group destination)
		{
			this.ImportDrawingData(source, destination);
			// Fill is cloned here without a HasFill check, together with the layout data of the
			// group's drawings collection.
			destination.Fill = source.Fill.Clone();
			destination.DrawingsInternal.LayoutData = source.DrawingsInternal.LayoutData.Clone();
		}

		protected override void ImportData(TextBox source, TextBox destination)
		{
			// The casts select the Shape overload, and virtual dispatch runs the Shape override
			// above, so all shape data is copied before the text box formats. TextFrameFormat is
			// cloned only when not null.
			ImportData((Shape)source, (Shape)destination);
			destination.TextBoxFormat = source.TextBoxFormat.Clone();
			if(source.TextFrameFormat!=null)
				destination.TextFrameFormat = source.TextFrameFormat.Clone();
		}

		protected override void ImportData(Picture source, Picture destination)
		{
			// Picture-specific values are set before the shape import. A null OnlineVideo stays
			// null through the null-conditional call.
			destination.cropValue = source.cropValue;
			destination.Brightness = source.Brightness;
			destination.Contrast = source.Contrast;
			destination.OnlineVideo = source.OnlineVideo?.Clone();

			ImportData((Shape)source, (Shape)destination);
		}

		protected override void ImportData(Chart source, Chart destination)
		{
			this.ImportDrawingData(source, destination);
		}

		protected override void ImportData(BlockContentControl source, BlockContentControl destination)
		{
			// Both content control kinds import their properties the same way, then their
			// preserved relationships.
			this.ImportContentControlPropertiesData(source.Properties, destination.Properties);
			map.ImportPreservedElementsRelationships(source, destination);
		}

		protected override void ImportData(InlineContentControl source, InlineContentControl destination)
		{
			this.ImportContentControlPropertiesData(source.Properties, destination.Properties);
			map.ImportPreservedElementsRelationships(source, destination);
		}

		protected override void ImportData(AlignmentTab source, AlignmentTab destination)
		{
			map.ImportFormatData<CharacterFormatData>(source, destination, true);
			map.ImportPreservedElementsRelationships(source, destination);
		}

		/// <summary>
		/// Acts only when the two properties belong to different documents; within one document
		/// nothing is copied here. The source character data is cloned into the destination
		/// document, and its style, if any, is swapped for the destination's mapped style before
		/// being wrapped in a new CharacterFormat. A null source CharacterFormat leaves the
		/// destination unchanged.
		/// </summary>
		private void ImportContentControlPropertiesData(ContentControlProperties source, ContentControlProperties destination)
		{
			var sDoc = source.Parent.Document;
			var dDoc = destination.Parent.Document;

			if (sDoc != dDoc)
			{
				CharacterFormatData sourceFormat = source.CharacterFormat?.Data.Clone(dDoc);
				if (sourceFormat != null)
				{
					if (sourceFormat.Style != null)
						sourceFormat.Style = (CharacterStyle)map.GetOrAddDestinationStyle(sourceFormat.Style);

					destination.CharacterFormat = new CharacterFormat(sourceFormat);
				}
			}
		}

		/// <summary>
		/// Entry point. The fresh visitor starts with Clon null, so the passed element becomes the
		/// root clone. The returned value is that clone, or the destination document itself when
		/// the element is a DocumentModel.
		/// </summary>
		public static Element Import(Element element, bool cloneChildren, ImportMapping map)
		{
			ImportVisitor visitor = new ImportVisitor(cloneChildren, map);
			element.Accept(visitor);
			return visitor.Clon;
		}
	}
}
