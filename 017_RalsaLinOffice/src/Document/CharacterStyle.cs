using System.Diagnostics;
using System.Diagnostics.CodeAnalysis;
using RalsaLin.Office.Document.StyleImplementation;
using RalsaLin.Office.Document.Utilities.Flyweight;

namespace RalsaLin.Office.Document
{
	/// <summary>
	/// Defines a character style. You can also define direct formatting in this style.
	/// </summary>
	public sealed class CharacterStyle : Style, IFormatProvider<CharacterFormatData>, IResolver<CharacterFormatData>, IFlyweightProvider<CharacterFormatData>
	{
		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		CharacterStyle baseStyle;
		/// <summary>
		/// Starts detached; once a document is assigned, the same instance is registered in that
		/// document's character format cache.
		/// </summary>
		CharacterFormatData characterFormatData = new CharacterFormatData();

		/// <summary>
		/// Initializes a new instance of the <see cref="CharacterStyle"/> class.
		/// </summary>
		/// <param name="name">The name of the character style.</param>
		/// <exception cref="System.ArgumentNullException">Thrown when <paramref name="name"/> is <c>null</c> or empty.</exception>
		/// <exception cref="System.ArgumentException">Thrown when <paramref name="name"/> is an empty string (""), contains only white-space, or contains one or more invalid characters.
		/// .</exception>
		public CharacterStyle(string name) : base(name)
		{
		}

		/// <summary>
		/// Gets the <see cref="StyleType.Character"/>.
		/// </summary>
		/// <returns>Character StyleType value.</returns>
		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		public override StyleType StyleType => StyleType.Character;

		/// <summary>
		/// Gets or sets the character formatting to be used on this style.
		/// </summary>
		/// <returns>The current character formatting.</returns>
		public CharacterFormat CharacterFormat
		{
			get
			{
				// Returns a new wrapper bound to this style on every call, so reads and writes go
				// through the style's current data.
				return new CharacterFormat(this);
			}
			[param: AllowNull]
			set
			{
				// Null resets the formatting: the flyweight setter supplies an empty data object,
				// or the document's shared empty data when attached.
				if (value == null)
				{
					((IFlyweightProvider<CharacterFormatData>) this).Item = null;
				}
				else
				{
					// The wrapper writes through the ref, so after this call the field may hold a
					// different data instance than before.
					value.SetOwner(this, ref characterFormatData);
				}
			}
		}

		/// <summary>
		/// Hands out the live data object, not a copy; callers must not mutate it outside the
		/// flyweight rules.
		/// </summary>
		internal CharacterFormatData GetCharacterFormatData()
		{
			return characterFormatData;
		}

		/// <summary>
		/// Gets or sets the base style <paramref name="value"/>.
		/// </summary>
		/// <returns>The based style value.</returns>
		public CharacterStyle BaseStyle
		{
			get { return this.baseStyle; }
			set { this.BaseStyleCore = value; }
		}

		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		protected override Style BaseStyleCore
		{
			get { return this.baseStyle; }
			set
			{
				// Validation runs before the cast; the cast throws InvalidCastException for a
				// non-null style that is not a CharacterStyle.
				this.CheckBaseStyle(value);

				this.baseStyle = (CharacterStyle) value;
			}
		}

		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		public override DocumentModel Document
		{
			get
			{
				// Null-conditional keeps the getter from throwing if the data field is ever null.
				return characterFormatData?.Document;
			}
			protected set
			{
				if (value == null)
				{
					// A style cannot be detached by assigning null; the document can only be set
					// to a real instance.
					throw new System.InvalidOperationException();
				}

				// The document is stored on the format data, so the style and its formatting
				// always report the same document.
				characterFormatData.Document = value;
				value.FormatCache.CharacterFormatDataCache.AddItem(this);
			}
		}

		#region IFlyweightProvider<CharacterFormatData> Members

		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		CharacterFormatData IFlyweightProvider<CharacterFormatData>.Item
		{
			get { return characterFormatData; }
			// Null is never stored: detached styles get a fresh empty instance, attached ones
			// share the cache's empty data.
			set { this.characterFormatData = value ?? (this.Document == null ? new CharacterFormatData() : this.Document.FormatCache.EmptyCharacterFormatData); }
		}

		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		FlyweightFactory<CharacterFormatData> IFlyweightProvider<CharacterFormatData>.Factory
		{
			// Without a document there is no cache, so flyweight sharing is unavailable until the
			// style is attached.
			get { return this.Document == null ? null : this.Document.FormatCache.CharacterFormatDataCache; }
		}

		#endregion

		#region IResolver<CharacterFormatData> Members

		bool IResolver<CharacterFormatData>.TryResolve<U>(System.Func<CharacterFormatData, U> resolverFunc, out U value)
		{
			return this.TryResolveInternal(resolverFunc, out value);
		}

		#endregion

		internal override Style CreateCloneInstance()
		{
			// Only the name goes through the constructor; the rest is copied by OnCloneInstance.
			var clone = new CharacterStyle(this.Name);
			OnCloneInstance(clone);
			return clone;
		}

		internal override bool StructurallyEquals(Style style)
		{
			// The cast assumes the base comparison has already rejected styles of another type.
			return base.StructurallyEquals(style) &&
				characterFormatData.StructurallyEquals(((CharacterStyle) style).characterFormatData);
		}

		internal override bool ResolvedEquals(Style style)
		{
			var other = style as CharacterStyle;

			// Structural equality is checked first; resolved comparison then also takes inherited
			// formatting from base styles into account.
			return other != null
				&& this.StructurallyEquals(other)
				&& this.CharacterFormat.ResolvedEquals(other.CharacterFormat);
		}
	}
}
