/*
 * Declares the abstract members every concrete style supplies, and the collection that owns a
 * document's styles. Add binds a style to this document through Style.SetDocument, which checks
 * its name and base style, and only then stores it. Remove refuses a style that another style uses
 * as its base or that any element uses. Lookups by name are case-insensitive linear scans that
 * return the first match, and lookups by Id and for the default paragraph style also scan in
 * order.
 */
using System;
using System.Collections.Generic;
using System.Diagnostics;
using System.Linq;
using RalsaLin.Office.Document.StyleImplementation;
using RalsaLin.Office.Document.Visitors;
using RalsaLin.Office.Utility;
using RalsaLin.Office.Collections;

namespace RalsaLin.Office.Document
{
	public abstract partial class Style
	{
		#region private fields

		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		private string name;

		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		public abstract DocumentModel Document { get; protected set; }



		#endregion

		#region public properties

		public abstract StyleType StyleType { get; }
		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		protected abstract Style BaseStyleCore { get; set; }

		internal abstract Style CreateCloneInstance();
		internal abstract bool ResolvedEquals(Style other);

		#endregion
	}


	[DebuggerDisplay("Count = {Count}")]
	[DebuggerTypeProxy(typeof(CollectionDebugView))]
	public sealed class StyleCollection : IEnumerable<Style>
	{
		internal readonly ListStyleInstance NoNum;
		private readonly DocumentModel document;
		/// <summary>
		/// A list style created with each collection; NoNum is a list instance built over it.
		/// </summary>
		internal readonly ListStyle NoList = new ListStyle();
		private readonly List<Style> styles = new List<Style>();

		internal StyleCollection(DocumentModel document)
		{
			NoNum = new ListStyleInstance(NoList);

			ComponentInfo.ValidateLicense(document);

			if (document == null)
				throw new ArgumentNullException("document");
			this.document = document;
		}

		#region public methods

		public void Add(Style item)
		{
			if (item == null)
				throw new ArgumentNullException("item");

			// Binding runs before storing, so a style that fails validation never enters the list.
			item.SetDocument(document);
			styles.Add(item);
		}


		public Style GetOrAdd(StyleTemplateType templateType)
		{
			return StyleFactory.FindOrAddAdequateStyle(templateType, document);
		}

		#endregion

		#region public properties

		public Style this[int index]
		{
			get { return styles[index]; }
		}

		public Style this[string styleName]
		{
			get
			{
				// Uses the same case-insensitive first-match search, so "heading 1" finds "Heading
				// 1"; a missing name throws instead of returning null.
				Style foundStyle = FindStyle(styleName);
				if (foundStyle == null)
					throw new ArgumentException(@"No style with specified name.", "styleName");
				return foundStyle;
			}
		}

		public int Count
		{
			get { return styles.Count; }
		}

		#endregion

		#region contains methods

		public int IndexOf(Style item)
		{
			return styles.IndexOf(item);
		}

		public bool Contains(Style item)
		{
			return styles.Contains(item);
		}

		public bool Contains(string styleName)
		{
			return FindStyle(styleName) != null;
		}

		#endregion

		#region remove style

		public bool Remove(Style item)
		{
			if (styles.Contains(item))
			{
				// Scans every style of the document for one whose base is this style.
				if (document.Styles.Any(style => style.BaseStyle == item))
					throw new InvalidOperationException("Cannot remove style that's a base style for one or more styles.");

				// Only when no other style depends on it are the document's elements checked for
				// use.
				if (new StyleVisitor(item).UsedByElement())
					throw new InvalidOperationException("Cannot remove style that's used by one or more elements.");

				return styles.Remove(item);
			}

			return false;
		}

		#endregion

		#region IEnumerable<Style> Members

		public IEnumerator<Style> GetEnumerator()
		{
			return styles.GetEnumerator();
		}

		#endregion

		#region IEnumerable Members

		System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator()
		{
			return GetEnumerator();
		}

		#endregion

		#region internal methods

		internal Style FindStyle(string styleName)
		{
			foreach (Style style in styles)
			{
				// Ordinal, case-insensitive comparison, so the result does not depend on the
				// current culture.
				if (style.Name.Equals(styleName, StringComparison.OrdinalIgnoreCase))
					return style;
			}

			return null;
		}

		internal Style FindStyleById(string styleId)
		{
			// Exact, case-sensitive Id match; returns the first hit, or null when there is none.
			return styles.Find(s => s.Id == styleId);
		}

		internal ParagraphStyle FindDefaultParagraphStyle()
		{
			foreach (Style style in styles)
			{
				// Returns the first paragraph-type style marked Default, cast to ParagraphStyle.
				if (style.StyleType == StyleType.Paragraph && style.Default)
					return (ParagraphStyle)style;
			}

			return null;
		}

		#endregion
	}
}
