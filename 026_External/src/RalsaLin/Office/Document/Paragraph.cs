using System;
using System.Collections.Generic;
using System.Diagnostics;
using System.Linq;
using System.Windows.Media;

using JetBrains.Annotations;

using RalsaLin.Office.Document.Instructions;
using RalsaLin.Office.Document.Internal;
using RalsaLin.Office.Document.StyleImplementation;
using RalsaLin.Office.Document.Utilities.Flyweight;
using RalsaLin.Office.Document.Utilities.Localization;
using RalsaLin.Office.Document.Visitors;

namespace RalsaLin.Office.Document
{
	/// <summary>
	/// Represents a paragraph object in a document.
	/// </summary>
	public sealed partial class Paragraph : Block, IContentElement, IFormatProvider<ParagraphFormatData>, IResolver<ParagraphFormatData>, IFlyweightProvider<ParagraphFormatData>, IListFormatProvider, IFormatProvider<ListFormatData>,
		IResolver<ListFormatData>, IFlyweightProvider<ListFormatData>, IFormatProvider<CharacterFormatData>,
		IResolver<CharacterFormatData>, IFlyweightProvider<CharacterFormatData>, IBackgroundColorElement
	{
		#region Fields

		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		private readonly InlineCollection inlines;


		/// <summary>
		/// All three format fields hold shared flyweight data from the document's factories;
		/// setters swap the reference rather than mutating shared data.
		/// </summary>
		ParagraphFormatData paragraphFormatData;
		internal ListFormatData listFormatData;
		CharacterFormatData characterFormatForParagraphMarkData;
		#endregion

		#region Properties
		/// <summary>
		/// Gets the concrete type of the element.
		/// </summary>
		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		public override ElementType ElementType => ElementType.Paragraph;

		/// <summary>
		/// Gets the associated document.
		/// </summary>
		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		public override DocumentModel Document => document;

		/// <summary>
		/// Gets a collection of inlines.
		/// </summary>
		public InlineCollection Inlines => inlines;

		/// <summary>
		/// Gets or sets paragraph formatting.
		/// </summary>
		/// <value>The paragraph format.</value>
		/// <exception cref="ArgumentNullException">If <paramref name="value"/> is null.</exception>
		/// <exception cref="InvalidOperationException">If called under a <see cref="Document"/> that is enclosed in a frozen scope.</exception>
		/// <exception cref="InvalidOperationException">
		/// <para>If the property value is set to a <see cref="ParagraphFormat"/> that belongs to a document that is different from the current instance.</para>
		/// <para>- or -</para>
		/// <para>If the property value is set to a <see cref="ParagraphFormat"/> that is currently used by another instance.</para>
		/// </exception>
		public ParagraphFormat ParagraphFormat
		{
			get => document.Factory.GetFormatFacade(this);
			set
			{
				Factory.ValidateNewFormat(value, nameof(ParagraphFormat));
				// A format already referenced by another element is rejected, because paragraphs
				// share format data through the factory.
				Factory.ValidateIsNotRerferencedFormat(value);
				paragraphFormatData = Factory.Item(value.Data);
			}
		}

		/// <summary>
		/// Gets or sets the list format.
		/// </summary>
		/// <value>The list format.</value>
		/// <exception cref="ArgumentNullException">If <paramref name="value"/> is null.</exception>
		/// <exception cref="InvalidOperationException">If called under a <see cref="Document"/> that is enclosed in a frozen scope.</exception>
		/// <exception cref="InvalidOperationException">
		/// <para>If the property value is set to a <see cref="ListFormat"/> that belongs to a document that is different from the current instance.</para>
		/// <para>- or -</para>
		/// <para>If the property value is set to a <see cref="ListFormat"/> that is currently used by another instance.</para>
		/// </exception>
		public ListFormat ListFormat
		{
			get => document.Factory.GetFormatFacade(this);
			set
			{
				Factory.ValidateNewFormat(value, nameof(ListFormat));
				Factory.ValidateIsNotRerferencedFormat(value);
				listFormatData = Factory.Item(value.Data);
			}
		}

		/// <summary>
		/// Gets or sets the character format given to the paragraph mark.
		/// </summary>
		public CharacterFormat CharacterFormatForParagraphMark
		{
			get => document.Factory.GetFormatFacade(this);
			set
			{
				Factory.ValidateNewFormat(value, nameof(CharacterFormatForParagraphMark));
				Factory.ValidateIsNotRerferencedFormat(value);
				characterFormatForParagraphMarkData = Factory.Item(value.Data);
			}
		}

		/// <summary>
		/// Gets the list item.
		/// </summary>
		/// <value>The list item.</value>
		public ListItem ListItem => new ListItem(this);
		#endregion

		internal bool HasDefaultFormat([NotNull] Style defaultParagraphStyle)
		{
			defaultParagraphStyle.VerifyParameterIsNotNull(nameof(defaultParagraphStyle));
			if (!ListFormat.IsDefault)
				return false;

			// The style is resolved through the parent chain, so an inherited style counts as
			// well; a paragraph with a non-default list format returns false before this lookup.
			var style = this.ResolveValue((ParagraphFormatData paragraphData) => paragraphData.Style);
			return style == defaultParagraphStyle;
		}
		#region Cloning constructor and methods

		/// <summary>
		/// Creates a copy of this element.
		/// </summary>
		/// <returns>A copy of this element.</returns>
		internal override Element CreateCloneInstance(DocumentModel destinationDocument)
		{
			// Passing false means the clone-instance path never copies inlines itself; descendants
			// are left to the caller's cloning logic.
			return new Paragraph(destinationDocument, this, false);
		}


		/// <summary>
		/// Creates a new <see cref="Paragraph"/> object that is a copy of the current instance.
		/// </summary>
		/// <returns>
		/// A new <see cref="Paragraph"/> object that is a copy of this instance.
		/// </returns>
		public Paragraph Clone(bool cloneDescendants)
		{
			// Both flags are false, so the destination document is chosen without the
			// copy-specific options.
			var destinationDocument = SelectDocumentForCloneOrCopy(false, false);
			var result = new Paragraph(destinationDocument, this, cloneDescendants);
			return result;
		}
		#endregion

		#region Content Implementation

		/// <summary>
		/// Returns an object that provides the allowed content type set for a given content collection.
		/// </summary>
		/// <param name="content">The content collection whose associated allowed content type set must be returned.</param>
		/// <returns>
		/// An object that provides the allowed content type set for the specified content collection model.
		/// </returns>
		internal override IEnumerable<ElementType> GetContentTypes(ElementCollection content)
		{
			if (content == inlines)
				yield return ElementType.Inline;
		}

		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		IEnumerable<ElementCollection> IContentElement.Content
		{
			get { yield return inlines; }
		}
		#endregion

		#region Visitor
		/// <summary>
		/// <para>Accepts the specified element visitor.</para>
		/// <para>This method is part of the implementation of the Visitor design pattern, an object-oriented programming pattern.</para>
		/// </summary>
		/// <param name="visitor">An object that implements IElementVisitor interface.</param>
		internal override void Accept(IElementVisitor visitor)
		{
			visitor.Visit(this);
		}
		#endregion

		#region Resolution support

		bool IResolver<ParagraphFormatData>.TryResolve<U>(External.Func<ParagraphFormatData, U> resolverFunc, out U value)
		{
			U paragraphValue;
			// The paragraph's own data wins; the parent is consulted only when this paragraph's
			// data cannot supply the value.
			if (paragraphFormatData.TryResolve(resolverFunc, out paragraphValue))
			{
				value = paragraphValue;
				return true;
			}

			// A paragraph with no parent node, or whose parent also fails, reports failure with a
			// default value.
			if (ParentNode != null && ParentNode.TryResolve(resolverFunc, out value))
				return true;

			value = default(U);
			return false;
		}

		#endregion

		#region IFlyweightProvider Implementation
		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		ParagraphFormatData IFlyweightProvider<ParagraphFormatData>.Item
		{
			get => paragraphFormatData;
			set => paragraphFormatData = value;
		}

		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		FlyweightFactory<ParagraphFormatData> IFlyweightProvider<ParagraphFormatData>.Factory => document.Factory.ParagraphFormatDataFactory;

		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		CharacterFormatData IFlyweightProvider<CharacterFormatData>.Item
		{
			get => characterFormatForParagraphMarkData;
			set => characterFormatForParagraphMarkData = value;
		}

		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		FlyweightFactory<CharacterFormatData> IFlyweightProvider<CharacterFormatData>.Factory => document.Factory.CharacterFormatDataFactory;

		bool IResolver<CharacterFormatData>.TryResolve<U>(External.Func<CharacterFormatData, U> resolverFunc, out U value)
		{
			// Paragraph-mark character formatting resolves only from this paragraph's own data,
			// with no fallback to the parent.
			return characterFormatForParagraphMarkData.TryResolve(resolverFunc, out value);
		}

		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		Color IBackgroundColorElement.BackgroundColor
		{
			get
			{
				return this.ResolveValue((ParagraphFormatData paragraphData) => paragraphData.BackgroundColor);
			}
		}
		#endregion

		#region IListFormatProvider Implementation
		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		int IListFormatProvider.ListLevelNumber
		{
			get => ListItem.ListLevelNumber;
			set
			{
				// A fresh copy is built and passed through GetItem so that the shared list data of
				// other paragraphs is never changed when only this paragraph's level number
				// changes.
				var newListFormatData = Factory.ListFormatDataFactory.Create(data => data.Clone());
				newListFormatData.ListLevelNumber = value;
				listFormatData = Factory.ListFormatDataFactory.GetItem(newListFormatData);
			}
		}

		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		ListFormatData IFlyweightProvider<ListFormatData>.Item
		{
			get => listFormatData;
			set => listFormatData = value;
		}

		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		FlyweightFactory<ListFormatData> IFlyweightProvider<ListFormatData>.Factory => document.Factory.ListFormatDataFactory;
		#endregion

		bool IResolver<ListFormatData>.TryResolve<U>(External.Func<ListFormatData, U> resolverFunc, out U value)
		{
			// List formatting likewise resolves only locally; it does not fall back to the parent
			// node.
			return listFormatData.TryResolve(resolverFunc, out value);
		}
	}

}
