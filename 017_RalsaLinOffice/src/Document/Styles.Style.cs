/*
 * Holds the style base class's internal metadata and the rules checked when a style is renamed,
 * rebased or attached to a document. A name must be non-empty, and a base style must be of the
 * same style type, must not lead back to this style and must already be in the document's
 * collection. SetDocument attaches a style: list styles take a separate path that allows re-adding
 * to the same document and always drops the base style. Format values are resolved by walking up
 * the base-style chain, and cloning and structural comparison cover the same metadata fields.
 */
using System;
using System.Collections.Generic;
using System.Diagnostics;
using System.Globalization;
using RalsaLin.Office.Document.StyleImplementation;
using RalsaLin.Office.Document.Utilities.Flyweight;
using RalsaLin.Office.Document.Visitors;

namespace RalsaLin.Office.Document
{
	/// <summary>
	/// Base class for style definitions.
	/// </summary>
	public abstract partial class Style
	{
		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		internal string Id { get; set; }

		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		internal bool Default { get; set; }

		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		internal string Aliases { get; set; }

		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		internal string Next { get; set; }

		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		internal string Link { get; set; }

		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		internal int? UiPriority { get; set; }

		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		internal bool? SemiHidden { get; set; }

		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		internal bool? UnhideWhenUsed { get; set; }

		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		internal bool? QFormat { get; set; }

		#region constructor

		/// <summary>
		/// QFormat starts as true on every new style; the other metadata starts null or false.
		/// </summary>
		internal Style()
		{
			this.QFormat = true;
		}

		internal Style(string name) : this()
		{
			this.Name = name;
		}

		#endregion

		#region public properties

		public Style BaseStyle
		{
			get { return BaseStyleCore; }
			set { BaseStyleCore = value; }
		}

		public string Name
		{
			get { return name; }
			set
			{
				// Validated against the current Document; while the style is detached, only the
				// non-empty rule applies.
				ValidateName(Document, value);
				name = value;
			}
		}

		#endregion


		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		internal ListFormatData EmptyListFormatData
		{
			// These four properties fall back to the static Empty instances when the style has no
			// document yet.
			get { return this.Document == null ? ListFormatData.Empty : this.Document.FormatCache.EmptyListFormatData; }
		}
		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		internal ListLevelFormatData EmptyListLevelFormatData
		{
			get { return this.Document == null ? ListLevelFormatData.Empty : this.Document.FormatCache.EmptyListLevelFormatData; }
		}
		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		internal ParagraphFormatData EmptyParagraphFormatData
		{
			get { return this.Document == null ? ParagraphFormatData.Empty : this.Document.FormatCache.EmptyParagraphFormatData; }
		}
		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		internal CharacterFormatData EmptyCharacterFormatData
		{
			get { return this.Document == null ? CharacterFormatData.Empty : this.Document.FormatCache.EmptyCharacterFormatData; }
		}


		protected void CheckBaseStyle(Style newStyle)
		{
			// A base style of another style type is rejected before the document-level checks run.
			if (newStyle != null && newStyle.StyleType != this.StyleType)
				throw new ArgumentException(Messages.BaseStyleTypeError(this.GetType().Name));

			ValidateBaseStyle(this.Document, newStyle);
		}

		private void ValidateBaseStyle(DocumentModel document, Style newBaseStyle, bool documentWillContainNewBaseStyle = false)
		{
			if (document != null && newBaseStyle != null)
			{
				// The new base's chain is walked starting from {this, newBase}; for example, with
				// A based on B and B on C, making C's base A gives C, A, B, then C again, which is
				// a cycle.
				if (ReferenceEquals(this, newBaseStyle) || HasStyleCircularError(new List<Style> { this, newBaseStyle }))
					throw new InvalidOperationException("Base styles are making circular connection.");

				// The base must already be in the collection unless the caller says it will be
				// added as part of the same operation.
				if (!document.Styles.Contains(newBaseStyle) && !documentWillContainNewBaseStyle)
					throw new InvalidOperationException("StyleCollection needs to contain base style. First add base style.");
			}
		}

		private void ValidateName(DocumentModel document, string newName)
		{
			if (string.IsNullOrEmpty(newName))
			{
				throw new ArgumentException("Name can't be null or empty.");
			}
			else
			{
				Style foundStyle = null;

				if (document != null)
				{
					foundStyle = document.Styles.FindStyle(newName);

					// A clash is reported only when the found style has the same Id as this one
					// but is a different object; found styles with other Ids pass.
					if (foundStyle != null && foundStyle.Id == this.Id)
					{
						if (!ReferenceEquals(document.Styles[newName], this))
							throw new ArgumentException("Style with that name already exists in the collection.");
					}
				}

			}
		}

		internal void SetDocument(DocumentModel document, bool addingToStyles, bool documentWillContainNewBaseStyle = false)
		{
            // Non-list styles may be attached only once; attaching again, even to the same
            // document, throws.
            if (this.StyleType != StyleType.List)
            {
                if (this.Document != null)
                    throw new InvalidOperationException("Style is already contained in some collection (use ImportMapping.GetOrAddDestinationStyle() if you need to add style to another DocumentModel).");
                ValidateBaseStyle(document, this.BaseStyle);
                ValidateName(document, this.Name);
                this.Document = document;
                return;
            }

            // List styles can be re-added to the document they already belong to, in which case
            // only the name is checked again.
            if (addingToStyles)
            {
                if (!ReferenceEquals(this.Document, document))
                {
                    if (this.Document != null)
                        throw new InvalidOperationException("Style is already contained in some collection (use ImportMapping.GetOrAddDestinationStyle() if you need to add style to another DocumentModel).");
                    ValidateBaseStyle(document, this.BaseStyle);
                    ValidateName(document, this.Name);
                    this.Document = document;
                }
                else
                    ValidateName(document, this.Name);
                if (this.BaseStyle != null)
                    // list styles can not have base styles.
                    this.BaseStyle = null;
            }
            else if (!ReferenceEquals(this.Document, document))
            {
                if (this.Document != null)
                    throw new InvalidOperationException("Style is already contained in some collection (use ImportMapping.GetOrAddDestinationStyle() if you need to add style to another DocumentModel).");
                ValidateBaseStyle(document, this.BaseStyle, documentWillContainNewBaseStyle);
                this.Document = document;
            }
		}

		internal void SetDocument(DocumentModel document)
		{
			this.SetDocument(document, true);
		}

		private static bool HasStyleCircularError(List<Style> styles)
		{
			// Looks only at the chain's last element; stopping on any repeated style also ends the
			// recursion if the existing chain already loops.
			Style style = styles[styles.Count - 1].BaseStyle;

			if (style == null)
				return false;

			if (styles.Contains(style))
				return true;

			styles.Add(style);

			return HasStyleCircularError(styles);
		}

		internal bool TryResolveInternal<T, U>(Func<T, U> resolverFunc, out U value) where T : FormatData<T>
		{
			// The cast requires the concrete style to provide format data of type T; when its own
			// data has no value, the base styles are tried in turn.
			if (((IFormatProvider<T>)this).Item.TryResolve(resolverFunc, out value))
			{
				return true;
			}
			else if (this.BaseStyle != null)
			{
				return this.BaseStyle.TryResolveInternal(resolverFunc, out value);
			}

			return false;
		}

		internal void OnCloneInstance(Style style)
		{
			style.Id = this.Id;
			style.Default = this.Default;
			style.Aliases = this.Aliases;
			style.Next = this.Next;
			style.Link = this.Link;
			style.UiPriority = this.UiPriority;
			style.SemiHidden = this.SemiHidden;
			style.UnhideWhenUsed = this.UnhideWhenUsed;
			style.QFormat = this.QFormat;
		}

		/// <summary>
		/// Compares metadata, style type and, recursively, the base chains; Name is not among the
		/// compared fields.
		/// </summary>
		internal virtual bool StructurallyEquals(Style other)
		{
			if (other == null)
				return false;

			if (this.Id != other.Id)
				return false;

			if (this.Default != other.Default)
				return false;

			if (this.Aliases != other.Aliases)
				return false;

			if (this.Next != other.Next)
				return false;

			if (this.Link != other.Link)
				return false;

			if (this.UiPriority != other.UiPriority)
				return false;

			if (this.SemiHidden != other.SemiHidden)
				return false;

			if (this.UnhideWhenUsed != other.UnhideWhenUsed)
				return false;

			if (this.QFormat != other.QFormat)
				return false;

			if (this.StyleType != other.StyleType)
				return false;

            return AreBaseStylesStructurallyEquals(this, other);
		}

		private static bool AreBaseStylesStructurallyEquals(Style style1, Style style2)
		{
			// Two base chains match only when both end at the same depth and each pair of bases is
			// structurally equal.
			return style1.BaseStyle == null && style2.BaseStyle == null
				|| (style1.BaseStyle != null && style2.BaseStyle != null && style1.BaseStyle.StructurallyEquals(style2.BaseStyle));
		}

		public static Style CreateStyle(StyleTemplateType templateType, DocumentModel document)
		{
			return StyleFactory.CreateStyle(templateType, document);
		}

		public override string ToString()
		{
			// A paragraph style named Heading gives "ParagraphStyle Heading"; with an empty name
			// the trailing space is left out.
			return string.Format(CultureInfo.InvariantCulture, "{0}Style{1}", this.StyleType, string.IsNullOrEmpty(this.Name) ? string.Empty : " " + this.Name);
		}
	}
}
