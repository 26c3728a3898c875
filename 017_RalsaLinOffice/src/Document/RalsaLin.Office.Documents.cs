using System;
using System.Diagnostics;
using System.Diagnostics.CodeAnalysis;
using RalsaLin.Office.Document.StyleImplementation;
using RalsaLin.Office.Document.Utilities.Flyweight;

namespace RalsaLin.Office.Document
{
	/// <summary>Specifies the paragraph style.</summary>
	// Token: 0x0200078E RID: 1934
	public sealed class ParagraphStyle : Style, IFormatProvider<ParagraphFormatData>, IResolver<ParagraphFormatData>, IFlyweightProvider<ParagraphFormatData>, IListFormatProvider, IFormatProvider<ListFormatData>, IResolver<ListFormatData>, IFlyweightProvider<ListFormatData>, IFormatProvider<CharacterFormatData>, IResolver<CharacterFormatData>, IFlyweightProvider<CharacterFormatData>
	{
		/// <summary>Gets <see cref="F:RalsaLin.Office.Document.StyleType.Paragraph" />.</summary>
		// Token: 0x17001B93 RID: 7059
		// (get) Token: 0x06004324 RID: 17188 RVA: 0x0018C378 File Offset: 0x0018A578
		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		public override StyleType StyleType
		{
			get
			{
				return StyleType.Paragraph;
			}
		}

		/// <summary>Gets or sets paragraph format properties associated with the current paragraph style.</summary>
		/// <value> An instance of <see cref="T:RalsaLin.Office.Document.ParagraphFormat" /> class.</value>
		// Token: 0x17001B94 RID: 7060
		// (get) Token: 0x06004326 RID: 17190 RVA: 0x0018C38D File Offset: 0x0018A58D
		// (set) Token: 0x06004327 RID: 17191 RVA: 0x0018C3DB File Offset: 0x0018A5DB
		public ParagraphFormat ParagraphFormat
		{
			get
			{
				return new ParagraphFormat(this);
			}
			set
			{
				// Null does not leave the field null: the provider setter swaps in a blank format,
				// the document's shared empty instance when attached, otherwise a new one.
				if (value == null)
				{
					((IFlyweightProvider<ParagraphFormatData>)this).Item = null;
					return;
				}
				// SetOwner receives the field by reference so it can replace this style's format
				// data with the assigned format's values.
				value.SetOwner(this, ref this.paragraphFormatData);
			}
		}

		// Token: 0x17001B95 RID: 7061
		// (get) Token: 0x06004328 RID: 17192 RVA: 0x0018C3FB File Offset: 0x0018A5FB
		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		internal TextFrameFormatData TextFrameFormat { get; set; }

		/// <summary>Initializes a new instance of the <see cref="T:RalsaLin.Office.Document.ParagraphStyle" /> class.</summary>
		/// <param name="name">A string value that specifies the name of the paragraph style.</param>
		// Token: 0x0600432A RID: 17194 RVA: 0x0018C42F File Offset: 0x0018A62F
		public ParagraphStyle(string name) : base(name)
		{
		}

		/// <summary>Gets or sets the List Format for the paragraph.</summary>
		/// <value>A ListFormat instance.</value>
		// Token: 0x17001B96 RID: 7062
		// (get) Token: 0x0600432B RID: 17195 RVA: 0x0018C468 File Offset: 0x0018A668
		// (set) Token: 0x0600432C RID: 17196 RVA: 0x0018C494 File Offset: 0x0018A694
		public ListFormat ListFormat
		{
			get
			{
				return new ListFormat(this);
			}
			[param: AllowNull]
			set
			{
				if (value == null)
				{
					// Unlike paragraph and character formats, list format data may really be null;
					// readers fall back to the shared empty list data.
					this.listFormatData = null;
					return;
				}
				value.SetOwner(this);
			}
		}

		/// <summary>Gets or sets the character format properties of the text in the paragraph.</summary>
		/// <value> An instance of <see cref="T:RalsaLin.Office.Document.CharacterFormat" /> class.</value>
		// Token: 0x17001B97 RID: 7063
		// (get) Token: 0x0600432D RID: 17197 RVA: 0x0018C4A1 File Offset: 0x0018A6A1
		// (set) Token: 0x0600432E RID: 17198 RVA: 0x0018C4DB File Offset: 0x0018A6DB
		public CharacterFormat CharacterFormat
		{
			get
			{
				return new CharacterFormat(this);
			}
			[param: AllowNull]
			set
			{
				if (value == null)
				{
					((IFlyweightProvider<CharacterFormatData>)this).Item = null;
					return;
				}
				value.SetOwner(this, ref this.characterFormatData);
			}
		}

		// Token: 0x17001B98 RID: 7064
		// (get) Token: 0x06004330 RID: 17200 RVA: 0x0018C510 File Offset: 0x0018A710
		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		internal int HeadingStyleIndex
		{
			get
			{
				int result;
				// A name like "heading 2" yields 2; "heading x", "heading 0", "heading -1" or a
				// name without the "heading " prefix yields -1. The prefix is eight characters
				// long, so Substring(8) takes the text after it, and the prefix match ignores
				// case.
				if (!this.Name.StartsWith("heading ", StringComparison.InvariantCultureIgnoreCase) || !int.TryParse(this.Name.Substring(8), out result) || result < 1)
				{
					return -1;
				}
				return result;
			}
		}

		// Token: 0x06004334 RID: 17204 RVA: 0x0018C574 File Offset: 0x0018A774
		internal CharacterFormatData GetCharacterFormatData()
		{
			return this.characterFormatData;
		}

		/// <summary>Gets or sets the paragraph style that the current paragraph style is based on.</summary>
		/// <value>
		///   <see cref="T:RalsaLin.Office.Document.ParagraphStyle" /> object from which the current paragraph style inherits its formatting.</value>
		// Token: 0x17001B9A RID: 7066
		// (get) Token: 0x06004335 RID: 17205 RVA: 0x0018C57C File Offset: 0x0018A77C
		// (set) Token: 0x06004336 RID: 17206 RVA: 0x0018C584 File Offset: 0x0018A784
		public ParagraphStyle BaseStyle
		{
			get
			{
				return this.baseStyle;
			}
			set
			{
				this.BaseStyleCore = value;
			}
		}

		/// <summary>Gets or sets the name of the paragraph style used to format the paragraph that follows the currently selected paragraph.</summary>
		/// <value>
		///   <see cref="T:RalsaLin.Office.Document.ParagraphStyle" /> object used for the following paragraph; the current paragraph style if none is specified.</value>
		// Token: 0x17001B9B RID: 7067
		// (get) Token: 0x06004337 RID: 17207 RVA: 0x0018C58D File Offset: 0x0018A78D
		// (set) Token: 0x06004338 RID: 17208 RVA: 0x0018C5B0 File Offset: 0x0018A7B0
		public ParagraphStyle NextParagraphStyle
		{
			get
			{
				// A null Next means the style is followed by itself, so the getter returns this
				// style rather than null.
				if (this.Next != null)
				{
					return (ParagraphStyle)this.Document.Styles[this.Next];
				}
				return this;
			}
			set
			{
				if (value == null)
				{
					throw new InvalidOperationException();
				}
				// A detached style skips this check, so the named style is only verified once a
				// document exists.
				if (this.Document != null && !this.Document.Styles.Contains(value))
				{
					throw new InvalidOperationException("StyleCollection needs to contain next paragraph style. First add next paragraph style.");
				}
				// Storing null for a self reference keeps the style from naming itself, and the
				// getter turns that null back into this style.
				this.Next = ((value == this) ? null : value.Name);
			}
		}

		// Token: 0x17001B9C RID: 7068
		// (get) Token: 0x06004339 RID: 17209 RVA: 0x0018C60D File Offset: 0x0018A80D
		// (set) Token: 0x0600433A RID: 17210 RVA: 0x0018C615 File Offset: 0x0018A815
		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		protected override Style BaseStyleCore
		{
			get
			{
				return this.baseStyle;
			}
			set
			{
				// CheckBaseStyle runs before the field is written, so a rejected base style leaves
				// the old one in place.
				base.CheckBaseStyle(value);
				this.baseStyle = (ParagraphStyle)value;
			}
		}

		// Token: 0x17001B9D RID: 7069
		// (get) Token: 0x0600433D RID: 17213 RVA: 0x0018C66D File Offset: 0x0018A86D
		// (set) Token: 0x0600433E RID: 17214 RVA: 0x0018C680 File Offset: 0x0018A880
		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		public override DocumentModel Document
		{
			get
			{
				// The document is read from the paragraph format data, so a style counts as
				// detached while that data has none.
				if (this.paragraphFormatData == null)
				{
					return null;
				}
				return this.paragraphFormatData.Document;
			}
			protected set
			{
				if (value == null)
				{
					throw new InvalidOperationException();
				}
				// Each format is bound to the document and then registered with that document's
				// cache; list data is handled only when present, because it may be null.
				this.paragraphFormatData.Document = value;
				value.FormatCache.ParagraphFormatDataCache.AddItem(this);
				if (this.listFormatData != null)
				{
					this.listFormatData.Document = value;
					value.FormatCache.ListFormatDataCache.AddItem(this);
				}
				this.characterFormatData.Document = value;
				value.FormatCache.CharacterFormatDataCache.AddItem(this);
			}
		}

		// Token: 0x17001B9E RID: 7070
		// (get) Token: 0x0600433F RID: 17215 RVA: 0x0018C6F7 File Offset: 0x0018A8F7
		// (set) Token: 0x06004340 RID: 17216 RVA: 0x0018C708 File Offset: 0x0018A908
		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		ParagraphFormatData IFlyweightProvider<ParagraphFormatData>.Item
		{
			get
			{
				return this.paragraphFormatData;
			}
			set
			{
				// Null is replaced with a blank format so paragraph format data never becomes
				// null; the document's Document getter depends on this.
				this.paragraphFormatData = (value ?? ((this.Document == null) ? new ParagraphFormatData() : this.Document.FormatCache.EmptyParagraphFormatData));
			}
		}

		// Token: 0x17001B9F RID: 7071
		// (get) Token: 0x06004341 RID: 17217 RVA: 0x0018C730 File Offset: 0x0018A930
		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		FlyweightFactory<ParagraphFormatData> IFlyweightProvider<ParagraphFormatData>.Factory
		{
			get
			{
				if (this.Document == null)
				{
					return null;
				}
				return this.Document.FormatCache.ParagraphFormatDataCache;
			}
		}

		// Token: 0x06004342 RID: 17218 RVA: 0x0018C74E File Offset: 0x0018A94E
		bool IResolver<ParagraphFormatData>.TryResolve<U>(Func<ParagraphFormatData, U> resolverFunc, out U value)
		{
			return this.TryResolveInternal<U>(resolverFunc, false, out value);
		}

		// Token: 0x06004343 RID: 17219 RVA: 0x0018C75C File Offset: 0x0018A95C
		internal bool TryResolveInternal<U>(Func<ParagraphFormatData, U> resolverFunc, bool listRemoved, out U value)
		{
			// Resolution order: the style's own paragraph format, then its list format, then the
			// base style chain. Once list lookup reports the list as removed, listRemoved stays
			// true and base styles skip their own list lookup.
			if (((IFlyweightProvider<ParagraphFormatData>)this).Item.TryResolve(resolverFunc, out value))
			{
				return true;
			}
			if (!listRemoved && ParagraphFormatVisitor<U>.TryResolveFromList(this.listFormatData, this, resolverFunc, this.Document, out listRemoved, out value))
			{
				return true;
			}
			return this.BaseStyle != null && this.BaseStyle.TryResolveInternal<U>(resolverFunc, listRemoved, out value);
		}

		// Token: 0x17001BA0 RID: 7072
		// (get) Token: 0x06004344 RID: 17220 RVA: 0x0018C7B9 File Offset: 0x0018A9B9
		// (set) Token: 0x06004345 RID: 17221 RVA: 0x0018C7CC File Offset: 0x0018A9CC
		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		CharacterFormatData IFlyweightProvider<CharacterFormatData>.Item
		{
			get
			{
				return this.characterFormatData;
			}
			set
			{
				this.characterFormatData = (value ?? ((this.Document == null) ? new CharacterFormatData() : this.Document.FormatCache.EmptyCharacterFormatData));
			}
		}

		// Token: 0x17001BA1 RID: 7073
		// (get) Token: 0x06004346 RID: 17222 RVA: 0x0018C7F4 File Offset: 0x0018A9F4
		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		FlyweightFactory<CharacterFormatData> IFlyweightProvider<CharacterFormatData>.Factory
		{
			get
			{
				if (this.Document == null)
				{
					return null;
				}
				return this.Document.FormatCache.CharacterFormatDataCache;
			}
		}

		// Token: 0x06004347 RID: 17223 RVA: 0x0018C812 File Offset: 0x0018AA12
		bool IResolver<CharacterFormatData>.TryResolve<U>(Func<CharacterFormatData, U> resolverFunc, out U value)
		{
			return this.TryResolveInternal<CharacterFormatData, U>(resolverFunc, out value);
		}

		// Token: 0x06004348 RID: 17224 RVA: 0x0018C820 File Offset: 0x0018AA20
		internal override Style CreateCloneInstance()
		{
			ParagraphStyle clone = new ParagraphStyle(this.Name);
			base.OnCloneInstance(clone);
			return clone;
		}

		// Token: 0x06004349 RID: 17225 RVA: 0x0018C840 File Offset: 0x0018AA40
		internal override bool StructurallyEquals(Style style)
		{
			if (!base.StructurallyEquals(style))
			{
				return false;
			}
			ParagraphStyle paragraphStyle = (ParagraphStyle)style;
			// List data counts as equal only when both are null or both match structurally.
			return this.characterFormatData.StructurallyEquals(paragraphStyle.characterFormatData) && this.paragraphFormatData.StructurallyEquals(paragraphStyle.paragraphFormatData) && ((this.listFormatData == null) ? (paragraphStyle.listFormatData == null) : this.listFormatData.StructurallyEquals(paragraphStyle.listFormatData));
		}

		// Token: 0x0600434A RID: 17226 RVA: 0x0018C960 File Offset: 0x0018AB60
		internal override bool ResolvedEquals(Style style)
		{
			ParagraphStyle paragraphStyle = style as ParagraphStyle;
			// Structural equality alone is not enough; the resolved paragraph and character
			// formats, including inherited values, must also match.
			return paragraphStyle != null && this.StructurallyEquals(style) && this.ParagraphFormat.ResolvedEquals(paragraphStyle.ParagraphFormat) && this.CharacterFormat.ResolvedEquals(paragraphStyle.CharacterFormat);
		}

		// Token: 0x17001BA3 RID: 7075
		// (get) Token: 0x0600434D RID: 17229 RVA: 0x0018C9C8 File Offset: 0x0018ABC8
		// (set) Token: 0x0600434E RID: 17230 RVA: 0x0018CB1C File Offset: 0x0018AD1C
		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		int IListFormatProvider.ListLevelNumber
		{
			get
			{
				ListStyleInstance listStyleInstance = Format.ResolveValue<ListFormatData, ListStyleInstance>(this, (ListFormatData data) => data.Num);
				int? listStyleParagraphStyleLevel;
				// Level 0 is returned when no list is resolved, when the style is detached, or
				// when the list is the document's no-numbering instance.
				if (listStyleInstance != null && this.Document != null && listStyleInstance != this.Document.Styles.NoNum)
				{
					listStyleParagraphStyleLevel = listStyleInstance.GetAssociatedParagraphStyleLevel(this);
					if (this.listFormatData != null)
					{
						int? ilvl = this.listFormatData.Ilvl;
						int? num = listStyleParagraphStyleLevel;
						// Compares two nullable ints for equality, null included; when they
						// differ, the stored Ilvl is overwritten with the level the list
						// associates with this style, so reading this property can change the list
						// data.
						if (!((ilvl.GetValueOrDefault() == num.GetValueOrDefault()) & (ilvl != null == (num != null))))
						{
							FlyweightUtilities.ExecuteModify<ListFormatData>(this, delegate(ListFormatData data)
							{
								data.Ilvl = listStyleParagraphStyleLevel;
							});
						}
					}
					return listStyleParagraphStyleLevel ?? 0;
				}
				return 0;
			}
			set
			{
				FlyweightUtilities.ExecuteModify<ListFormatData>(this, delegate(ListFormatData data)
				{
					data.Ilvl = new int?(value);
				});
				// The value is written to Ilvl first, so listFormatData is non-null by this point.
				// The level is mirrored into the list only for a real list in an attached
				// document.
				if (this.listFormatData.Num != null && this.Document != null && this.listFormatData.Num != this.Document.Styles.NoNum)
				{
					this.listFormatData.Num.SetAssociatedParagraphStyleLevel(this, value);
				}
			}
		}

		// Token: 0x17001BA4 RID: 7076
		// (get) Token: 0x0600434F RID: 17231 RVA: 0x0018CBA4 File Offset: 0x0018ADA4
		// (set) Token: 0x06004350 RID: 17232 RVA: 0x0018CBAC File Offset: 0x0018ADAC
		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		ListFormatData IFlyweightProvider<ListFormatData>.Item
		{
			get
			{
				// The flyweight view never yields null, while the field itself stays null until
				// list formatting is set.
				return this.listFormatData ?? EmptyListFormatData;
			}
			set
			{
				this.listFormatData = value;
			}
		}

		// Token: 0x17001BA5 RID: 7077
		// (get) Token: 0x06004351 RID: 17233 RVA: 0x0018CBB5 File Offset: 0x0018ADB5
		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		FlyweightFactory<ListFormatData> IFlyweightProvider<ListFormatData>.Factory
		{
			get
			{
				if (this.Document == null)
				{
					return null;
				}
				return this.Document.FormatCache.ListFormatDataCache;
			}
		}

		// Token: 0x06004352 RID: 17234 RVA: 0x0018CBD4 File Offset: 0x0018ADD4
		bool IResolver<ListFormatData>.TryResolve<U>(Func<ListFormatData, U> resolverFunc, out U value)
		{
			if (this.listFormatData != null)
			{
				value = resolverFunc(this.listFormatData);
				// A null result counts as unresolved, so lookup falls through to the base style.
				if (value != null)
				{
					return true;
				}
			}
			if (this.baseStyle != null)
			{
				return ((IResolver<ListFormatData>)this.baseStyle).TryResolve<U>(resolverFunc, out value);
			}
			value = default(U);
			return false;
		}

		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		private ParagraphStyle baseStyle;

		internal ListFormatData listFormatData;

		private ParagraphFormatData paragraphFormatData = new ParagraphFormatData();

		private CharacterFormatData characterFormatData = new CharacterFormatData();
	}
}
