using System;
using System.Collections.Generic;
using System.Diagnostics;
using System.Linq;

using JetBrains.Annotations;

using RalsaLin.Office.Document.Internal;
using RalsaLin.Office.Document.Validation;
using RalsaLin.Office.Document.Visitors;

namespace RalsaLin.Office.Document
{
	/// <summary>
	/// Represents a header or footer content for a section in a document.
	/// </summary>
	public sealed class HeaderFooter : Element, IContentElement
	{
		/// <summary>
		/// Created once per instance and never replaced; every constructor builds it bound to this
		/// element, so block parenting always points back here.
		/// </summary>
		private readonly BlockCollection blocks;
		private HeaderFooterType headerFooterType;
		private object tag;


		/// <summary>
		/// Initializes a new instance of the <see cref="HeaderFooter"/> class.
		/// </summary>
		/// <param name="document">The document associated with this header/footer.</param>
		/// <param name="headerFooterType">The header/footer type.</param>
		/// <exception cref="ArgumentNullException">If <paramref name="document"/> is null.</exception>
		/// <exception cref="ArgumentOutOfRangeException">If <paramref name="headerFooterType"/> is not a valid value of <see cref="HeaderFooterType"/>.</exception>
		/// <exception cref="InvalidOperationException">If <paramref name="document"/> is not associated with a valid license.</exception>
		public HeaderFooter([NotNull] DocumentModel document, HeaderFooterType headerFooterType)
			: this(document, headerFooterType, null as IEnumerable<Block>)
		{
		}

		/// <summary>
		/// Initializes a new instance of the <see cref="HeaderFooter"/> class.
		/// </summary>
		/// <param name="document">The document associated with this header/footer.</param>
		/// <param name="headerFooterType">The header/footer type.</param>
		/// <param name="items">A sequence containing the content of this header/footer.</param>
		/// <exception cref="ArgumentNullException">If <paramref name="document"/> is null.</exception>
		/// <exception cref="ArgumentOutOfRangeException">If <paramref name="headerFooterType"/> is not a valid value of <see cref="HeaderFooterType"/>.</exception>
		/// <exception cref="ArgumentException">If <paramref name="items"/> contains at least one element that is null.</exception>
		/// <exception cref="ArgumentException">If <paramref name="items"/> contains at least one element that is not a valid content type.</exception>
		/// <exception cref="InvalidOperationException">If <paramref name="document"/> is not associated with a valid license.</exception>
		public HeaderFooter([NotNull] DocumentModel document, HeaderFooterType headerFooterType, [NotNull] IEnumerable<Block> items)
		{
			// The null check runs before ValidateLicense, which dereferences the document and
			// would otherwise fail with a NullReferenceException instead of ArgumentNullException.
			document.VerifyParameterIsNotNull(nameof(document));
			ValidateLicense(document);

			// An out-of-range enum value is rejected here, so IsHeader and the collection's
			// even-page check only ever see defined types.
			headerFooterType.VerifyIsValidEnumValue(nameof(headerFooterType));
			this.headerFooterType = headerFooterType;

			blocks = new BlockCollection(document, this);
			// A null sequence gives an empty header/footer, and null entries are dropped silently
			// rather than raising the ArgumentException the documentation lists.
			if (items != null)
				blocks.AddRange(items.Where(item => item != null));
		}

		/// <summary>
		/// Initializes a new instance of the <see cref="HeaderFooter"/> class.
		/// </summary>
		/// <param name="document">The document associated with this header/footer.</param>
		/// <param name="headerFooterType">The header/footer type.</param>
		/// <param name="items">An array containing the content of this header/footer.</param>
		/// <exception cref="ArgumentNullException">
		/// <para>If <paramref name="document"/> is null.</para>
		/// <para>- or -</para>
		/// <para><paramref name="items"/> is null.</para>
		/// </exception>
		/// <exception cref="ArgumentOutOfRangeException">If <paramref name="headerFooterType"/> is not a valid value of <see cref="HeaderFooterType"/>.</exception>
		/// <exception cref="ArgumentException">If <paramref name="items"/> contains at least one element that is null.</exception>
		/// <exception cref="ArgumentException">If <paramref name="items"/> contains at least one element that is not a valid content type.</exception>
		/// <exception cref="InvalidOperationException">If <paramref name="document"/> is not associated with a valid license.</exception>
		public HeaderFooter([NotNull] DocumentModel document, HeaderFooterType headerFooterType, [NotNull] params Block[] items)
		{
			document.VerifyParameterIsNotNull(nameof(document));
			ValidateLicense(document);
			headerFooterType.VerifyIsValidEnumValue(nameof(headerFooterType));
			this.headerFooterType = headerFooterType;
			// This check runs after the license and type checks, so a null array with an invalid
			// type reports the type error first; the later null test on items can then never be
			// false.
			items.VerifyParameterIsNotNull(nameof(items));

			blocks = new BlockCollection(document, this);
			if (items != null)
				blocks.AddRange(items.Where(item => item != null));
		}

		#region Cloning constructor and methods

		/// <summary>
		/// Initializes a new instance of the <see cref="HeaderFooter"/> class.
		/// </summary>
		/// <param name="document">The document associated with this header/footer.</param>
		/// <param name="source">The source header/footer to clone.</param>
		private HeaderFooter(DocumentModel document, HeaderFooter source)
		{
			// Only the type is copied and the block collection starts empty; descendants, if
			// requested, are expected to be added by the shared Clone machinery. The tag is not
			// carried over.
			headerFooterType = source.headerFooterType;
			blocks = new BlockCollection(document, this);
		}

		#endregion

		#region Properties

		/// <summary>
		/// Gets the concrete type of the element.
		/// </summary>
		public override ElementType ElementType => ElementType.HeaderFooter;

		/// <summary>
		/// Gets the type of the header/footer.
		/// </summary>
		/// <value>A value that determines the type of the header/footer.</value>
		public HeaderFooterType HeaderFooterType => headerFooterType;

		/// <summary>
		/// <code>true</code> if this instance is a header; <code>false</code> if this instance is a footer.
		/// </summary>
		/// <value><code>true</code> if this instance is a header; <code>false</code> if this instance is a footer.</value>
		public bool IsHeader => IsHeaderFooterTypeHeader(headerFooterType);

		/// <summary>
		/// Gets the parent collection.
		/// </summary>
		/// <value>The parent collection.</value>
		[CanBeNull]
		public HeaderFooterCollection ParentCollection => base.ParentCollection as HeaderFooterCollection;

		/// <summary>
		/// Gets the parent.
		/// </summary>
		/// <value>The parent.</value>
		[CanBeNull]
		public Section Parent => ParentCollection?.Parent;

		/// <summary>
		/// Gets the collection of blocks.
		/// </summary>
		public BlockCollection Blocks => blocks;
		#endregion

		#region Debugger

		/// <summary>
		/// Gets the debugger display.
		/// </summary>
		/// <value>The debugger display.</value>
		[DebuggerBrowsable(DebuggerBrowsableState.Never)]

		protected override string DebuggerDisplay
		{
			get
			{
				// With KeepLogical set, only the type is shown and the blocks are never
				// enumerated.
				if (document.Settings.KeepLogical)
				{
					return base.DebuggerDisplay + " " + HeaderFooterType;
				}
				else
				{
					// The blocks field is assigned in every constructor, so this branch should not
					// normally be reached; it keeps the display from throwing on a half-built
					// instance.
					if (blocks == null)
						return base.DebuggerDisplay + " " + HeaderFooterType + " (no blocks)";
					if (blocks.Count == 0)
						return base.DebuggerDisplay + " " + HeaderFooterType + " (empty)";
					// Each block is shown by its ToString, joined with " | ", so a paragraph and a
					// table would appear as "Paragraph | Table" after the type.
					return base.DebuggerDisplay + " " + HeaderFooterType + " (" + RalsaLin.Office.Document.Utilities.ObjectUtilities.JoinStringSequence(blocks.Select(block => block?.ToString()), " | ") + ")";
				}
			}
		}
		#endregion

		#region Clone

		/// <summary>
		/// Creates a copy of this element.
		/// </summary>
		/// <returns>A copy of this element.</returns>
		internal override Element CreateCloneInstance(DocumentModel destinationDocument)
		{
			return new HeaderFooter(destinationDocument, this);
		}

		/// <summary>
		/// Creates a new <see cref="HeaderFooter"/> object that is a copy of the current instance.
		/// </summary>
		/// <returns>
		/// A new <see cref="HeaderFooter"/> object that is a copy of this instance.
		/// </returns>
		public HeaderFooter Clone(bool cloneDescendants)
		{
			var result = Clone<HeaderFooter>(cloneDescendants);
			return result;
		}

		/// <summary>
		/// Creates a copy of the current instance with the specified header/footer type.
		/// </summary>
		/// <param name="newType">The header/footer type of the copy.</param>
		/// <returns>A copy of this instance with the specified type.</returns>
		public HeaderFooter Clone(HeaderFooterType newType)
		{
			// Takes the base Clone's default for descendants. The type is changed after cloning,
			// so the copy never passes through the even-page check until it is added to a
			// collection.
			var result = Clone<HeaderFooter>();
			result.headerFooterType = newType;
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
			// Only this element's own block collection accepts content; any other collection
			// yields nothing, which means no type is allowed there.
			if (content == blocks)
				yield return ElementType.Block;
		}

		IEnumerable<ElementCollection> IContentElement.Content
		{
			get
			{
				yield return blocks;
			}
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

		#region Utility methods

		internal static bool IsHeaderFooterTypeHeader(HeaderFooterType type)
		{
			// Any value not listed here, including every footer type, counts as a footer.
			return type == HeaderFooterType.FirstPageHeader || type == HeaderFooterType.EvenPagesHeader || type == HeaderFooterType.OddPagesHeader;
		}
		#endregion

		internal object Tag
		{
			get => tag;
			set => tag = value;
		}

		static void ValidateLicense(DocumentModel documentModel)
		{
			// The license check rejects documents flagged as needing transient property data, so
			// elements cannot be created in such a document as a clone or copy destination.
			if (documentModel.documentRequiresAccessToTransientPropertyData)
				throw new InvalidOperationException("The license does not allow this document to be the destination document of a Clone or Copy From operation.");
		}


	}
}
