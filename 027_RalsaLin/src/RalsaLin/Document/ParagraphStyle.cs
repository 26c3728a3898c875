/*
 * Holds a paragraph style's own paragraph, list and character format data, exposing each through
 * flyweight provider and resolver interfaces so shared format caches and property lookups can read
 * and replace it. Public format properties hand out wrapper objects bound to this style, and their
 * setters copy data in or reset it to an empty instance. Values resolve first from the style's own
 * data, then, for paragraph values, from its list, then up the BaseStyle chain. The document is
 * stored on the paragraph data, and assigning it registers the style with the document's format
 * caches.
 */
using System;
using System.Diagnostics;
using System.Diagnostics.CodeAnalysis;
using System.Collections.Generic;
using RalsaLin.Document.Utilities.Flyweight;
using RalsaLin.Document.StyleImplementation;

namespace RalsaLin.Document
{
	public sealed class ParagraphStyle : Style, IFormatProvider<ParagraphFormatData>, IResolver<ParagraphFormatData>, IFlyweightProvider<ParagraphFormatData>, IListFormatProvider, IFormatProvider<ListFormatData>, IResolver<ListFormatData>, IFlyweightProvider<ListFormatData>, IFormatProvider<CharacterFormatData>, IResolver<CharacterFormatData>, IFlyweightProvider<CharacterFormatData>
	{
		/// <summary>
		/// Written only through BaseStyleCore, which runs CheckBaseStyle before the cast.
		/// </summary>
		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		private ParagraphStyle baseStyle;

		private ParagraphFormatData paragraphFormatData = new ParagraphFormatData();

		/// <summary>
		/// Null means the style has no list formatting of its own: the list flyweight getter
		/// substitutes EmptyListFormatData, and list resolution goes straight to the base style.
		/// </summary>
		internal ListFormatData listFormatData;

		private CharacterFormatData characterFormatData = new CharacterFormatData();

		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		internal TextFrameFormatData TextFrameFormat { get; set; }

		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		public override StyleType StyleType => StyleType.Paragraph;

		public ParagraphFormat ParagraphFormat
		{
			get
			{
				// A new ParagraphFormat is built on every read, so two reads never return the same
				// object.
				return new ParagraphFormat(this);
			}
			set
			{
				if (value != null)
				{
					// A non-null value copies into paragraphFormatData by ref; null goes through
					// the flyweight Item setter, which installs an empty instance.
					value.SetOwner(this, ref paragraphFormatData);
					return;
				}
				((IFlyweightProvider<ParagraphFormatData>)this).Item = null;
			}
		}

		public ListFormat ListFormat
		{
			get
			{
				return new ListFormat(this);
			}
			[param: AllowNull]
			set
			{
				if (value != null)
				{
					value.SetOwner(this);
				}
				else
				{
					// Unlike the paragraph and character setters, null leaves the field null
					// rather than installing an empty instance.
					listFormatData = null;
				}
			}
		}

		public CharacterFormat CharacterFormat
		{
			get
			{
				return new CharacterFormat(this);
			}
			[param: AllowNull]
			set
			{
				if (value != null)
				{
					value.SetOwner(this, ref characterFormatData);
				}
				else
				{
					((IFlyweightProvider<CharacterFormatData>)this).Item = null;
				}
			}
		}

		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		internal int HeadingStyleIndex
		{
			get
			{
				// The 8-character prefix is matched case-insensitively and the rest must parse to
				// at least 1: "Heading 3" gives 3, while "heading 0", "heading x" and "Normal"
				// give -1.
				if (!Name.StartsWith("heading ", StringComparison.InvariantCultureIgnoreCase) || !int.TryParse(Name.Substring(8), out var result) || result < 1)
				{
					return -1;
				}
				return result;
			}
		}

		public ParagraphStyle(string name)
			: base(name)
		{
		}

		internal CharacterFormatData GetCharacterFormatData()
		{
			return characterFormatData;
		}

		public ParagraphStyle BaseStyle
		{
			get
			{
				return baseStyle;
			}
			set
			{
				BaseStyleCore = value;
			}
		}

		public ParagraphStyle NextParagraphStyle
		{
			get
			{
				// Next stores a style name that is looked up in the document's collection; null
				// means the style is followed by itself.
				if (Next != null)
				{
					return (ParagraphStyle)this.Document.Styles[Next];
				}
				return this;
			}
			set
			{
				if (value == null)
				{
					throw new InvalidOperationException();
				}
				if (this.Document != null && !this.Document.Styles.Contains(value))
				{
					throw new InvalidOperationException("StyleCollection needs to contain next paragraph style. First add next paragraph style.");
				}
				// Choosing this style as its own next stores null, so the getter returns this.
				Next = ((value == this) ? null : value.Name);
			}
		}

		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		protected override Style BaseStyleCore
		{
			get
			{
				return baseStyle;
			}
			set
			{
				CheckBaseStyle(value);
				baseStyle = (ParagraphStyle)value;
			}
		}

		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		public override DocumentModel Document
		{
			get
			{
				// The document lives on the current paragraph data instance, so it follows
				// whichever data object the flyweight holds.
				if (paragraphFormatData != null)
				{
					return paragraphFormatData.Document;
				}
				return null;
			}
			protected set
			{
				// Each data object present receives the document, and the style is registered with
				// that data kind's cache; list data is registered only when it exists.
				if (value == null)
				{
					throw new InvalidOperationException();
				}
				paragraphFormatData.Document = value;
				value.FormatCache.ParagraphFormatDataCache.AddItem(this);
				if (listFormatData != null)
				{
					listFormatData.Document = value;
					value.FormatCache.ListFormatDataCache.AddItem(this);
				}
				characterFormatData.Document = value;
				value.FormatCache.CharacterFormatDataCache.AddItem(this);
			}
		}

		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		ParagraphFormatData IFlyweightProvider<ParagraphFormatData>.Item
		{
			get
			{
				return paragraphFormatData;
			}
			set
			{
				// Null installs the document's shared empty data when attached, or a fresh
				// instance when detached.
				paragraphFormatData = value ?? ((this.Document == null) ? new ParagraphFormatData() : this.Document.FormatCache.EmptyParagraphFormatData);
			}
		}

		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		FlyweightFactory<ParagraphFormatData> IFlyweightProvider<ParagraphFormatData>.Factory
		{
			get
			{
				DocumentModel document = this.Document;
				// Null while the style is not attached to a document.
				return document?.FormatCache.ParagraphFormatDataCache;
			}
		}

		bool IResolver<ParagraphFormatData>.TryResolve<U>(Func<ParagraphFormatData, U> resolverFunc, out U value)
		{
			return TryResolveInternal<U>(resolverFunc, listRemoved: false, out value);
		}

		/// <summary>
		/// Looks in this style's own data, then in list-derived paragraph values, then recurses
		/// into BaseStyle. Once list resolution reports listRemoved, the flag is passed down, so no
		/// base style consults its list either.
		/// </summary>
		internal bool TryResolveInternal<U>(Func<ParagraphFormatData, U> resolverFunc, bool listRemoved, out U value)
		{
			if (((IFlyweightProvider<ParagraphFormatData>)this).Item.TryResolve(resolverFunc, out value))
			{
				return true;
			}
			if (!listRemoved && ParagraphFormatVisitor<U>.TryResolveFromList(listFormatData, this, resolverFunc, this.Document, out listRemoved, out value))
			{
				return true;
			}
			if (BaseStyle != null)
			{
				return BaseStyle.TryResolveInternal(resolverFunc, listRemoved, out value);
			}
			return false;
		}

		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		CharacterFormatData IFlyweightProvider<CharacterFormatData>.Item
		{
			get
			{
				return characterFormatData;
			}
			set
			{
				characterFormatData = value ?? ((this.Document == null) ? new CharacterFormatData() : this.Document.FormatCache.EmptyCharacterFormatData);
			}
		}

		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		FlyweightFactory<CharacterFormatData> IFlyweightProvider<CharacterFormatData>.Factory
		{
			get
			{
				DocumentModel document = this.Document;
				return document?.FormatCache.CharacterFormatDataCache;
			}
		}

		bool IResolver<CharacterFormatData>.TryResolve<U>(Func<CharacterFormatData, U> resolverFunc, out U value)
		{
			// Character values resolve through the generic TryResolveInternal helper rather than
			// the paragraph-specific path above.
			return TryResolveInternal<CharacterFormatData, U>(resolverFunc, out value);
		}

		internal override Style CreateCloneInstance()
		{
			ParagraphStyle paragraphStyle = new ParagraphStyle(Name);
			// Creates a same-named instance, then OnCloneInstance fills it in from this style.
			OnCloneInstance(paragraphStyle);
			return paragraphStyle;
		}

		internal override bool StructurallyEquals(Style style)
		{
			if (!base.StructurallyEquals(style))
			{
				return false;
			}
			ParagraphStyle paragraphStyle = (ParagraphStyle)style;
			if (!characterFormatData.StructurallyEquals(paragraphStyle.characterFormatData) || !paragraphFormatData.StructurallyEquals(paragraphStyle.paragraphFormatData))
			{
				return false;
			}
			// List data is compared only when this style has some; otherwise the styles match only
			// if the other has none either.
			if (listFormatData != null)
			{
				return listFormatData.StructurallyEquals(paragraphStyle.listFormatData);
			}
			return paragraphStyle.listFormatData == null;
		}

		internal override bool ResolvedEquals(Style style)
		{
			ParagraphStyle paragraphStyle = style as ParagraphStyle;
			// Requires structural equality and equal resolved paragraph and character formats;
			// resolved list formatting is not compared.
			if (paragraphStyle != null && StructurallyEquals(style) && ParagraphFormat.ResolvedEquals(paragraphStyle.ParagraphFormat))
			{
				return CharacterFormat.ResolvedEquals(paragraphStyle.CharacterFormat);
			}
			return false;
		}

		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		int IListFormatProvider.ListLevelNumber
		{
			get
			{
				// Num is resolved through the style chain; a missing list, a detached style or the
				// NoNum list give level 0.
				ListStyleInstance value = Format.ResolveValue<ListFormatData, ListStyleInstance>(this, (ListFormatData data) => data.Num);
				if (value == null || this.Document == null || value == this.Document.Styles.NoNum)
				{
					return 0;
				}
				// The level stored on the list instance wins: with own Ilvl 2 and an associated
				// level of 1, Ilvl is rewritten to 1 and 1 is returned, so this getter also
				// writes.
				int? associatedParagraphStyleLevel = value.GetAssociatedParagraphStyleLevel(this);
				if (listFormatData != null)
				{
					int? ilvl = listFormatData.Ilvl;
					int? num = associatedParagraphStyleLevel;
					// The values differ when their contents differ or when only one of them is
					// null.
					if ((ilvl.GetValueOrDefault() != num.GetValueOrDefault()) || (ilvl == null != (num == null)))
					{
						FlyweightUtilities.ExecuteModify(this, delegate(ListFormatData data)
						{
							data.Ilvl = associatedParagraphStyleLevel;
						});
					}
				}
				return associatedParagraphStyleLevel.GetValueOrDefault();
			}
			set
			{
				FlyweightUtilities.ExecuteModify(this, delegate(ListFormatData data)
				{
					data.Ilvl = value;
				});
				// The level is also recorded on the list instance only when this style's own Num
				// is a real list, keeping the getter's sync in agreement.
				if (listFormatData.Num != null && this.Document != null && listFormatData.Num != this.Document.Styles.NoNum)
				{
					listFormatData.Num.SetAssociatedParagraphStyleLevel(this, value);
				}
			}
		}

		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		ListFormatData IFlyweightProvider<ListFormatData>.Item
		{
			get
			{
				// Callers never see null here, even though the field can be null.
				return listFormatData ?? EmptyListFormatData;
			}
			set
			{
				listFormatData = value;
			}
		}

		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		FlyweightFactory<ListFormatData> IFlyweightProvider<ListFormatData>.Factory
		{
			get
			{
				DocumentModel document = this.Document;
				return document?.FormatCache.ListFormatDataCache;
			}
		}

		bool IResolver<ListFormatData>.TryResolve<U>(Func<ListFormatData, U> resolverFunc, out U value)
		{
			if (listFormatData != null)
			{
				value = resolverFunc(listFormatData);
				// Only null counts as unresolved, so for a value type such as int, a 0 from
				// resolverFunc ends the search.
				if (value != null)
				{
					return true;
				}
			}
			if (baseStyle != null)
			{
				return ((IResolver<ListFormatData>)baseStyle).TryResolve(resolverFunc, out value);
			}
			value = default(U);
			return false;
		}
	}
}
