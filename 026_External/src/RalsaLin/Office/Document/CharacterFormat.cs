/*
 * Represents the character-level formatting of text as one sealed Format subclass: public
 * read-write properties for emphasis flags, size, font name, colors, underline, spacing, scaling,
 * border and language, plus internal access to the underlying CharacterFormatData and Fonts. An
 * instance can be bound to an owning IFormatProvider<CharacterFormatData> through SetOwner, either
 * alone or together with a reference to the owner's data field. A shared static table lists the
 * colors accepted as highlight colors, and the static constructor fills it before any member is
 * used. Every member carries MethodImplOptions.NoInlining, so each runs as its own call rather
 * than being folded into its caller.
 */
namespace RalsaLin.Office.Document
{
	using System;
	using System.Collections.Generic;
	using System.Diagnostics;
	using System.Globalization;
	using System.Runtime.CompilerServices;
	using RalsaLin.Office.Document.StyleImplementation;


	public sealed class CharacterFormat : Format
	{
		/// <summary>
		/// Used as a set: every value is null and only the keys matter. Being static and readonly,
		/// the one table is shared by all instances and can be assigned only in the static
		/// constructor.
		/// </summary>
		private static readonly IDictionary<Color, object> highlightColors;
		/// <summary>
		/// The owner of the format data, of the same generic type that the internal constructor and
		/// SetOwner take.
		/// </summary>
		private IFormatProvider<CharacterFormatData> provider;
		private Fonts fonts;

		[MethodImpl(MethodImplOptions.NoInlining)]
		public CharacterFormat()
		{
		}

		/// <summary>
		/// Takes the provider the instance belongs to, unlike the public parameterless constructor,
		/// which takes none.
		/// </summary>
		[MethodImpl(MethodImplOptions.NoInlining)]
		internal CharacterFormat(IFormatProvider<CharacterFormatData> provider)
		{
		}

		internal CharacterFormatData Data
		{
			[MethodImpl(MethodImplOptions.NoInlining)]
			get
			{
				return default(CharacterFormatData);
			}
		}

		protected override DocumentModel DocumentCore
		{
			[MethodImpl(MethodImplOptions.NoInlining)]
			get
			{
				return default(DocumentModel);
			}
		}

		/// <summary>
		/// This overload also receives the owner's CharacterFormatData field by reference, so it
		/// works on the caller's storage rather than on a copy of the struct or class value.
		/// </summary>
		[MethodImpl(MethodImplOptions.NoInlining)]
		internal void SetOwner(IFormatProvider<CharacterFormatData> parent, ref CharacterFormatData characterFormatDataField)
		{
		}

		/// <summary>
		/// Overload without the data reference, for callers that only pass the owning provider.
		/// </summary>
		[MethodImpl(MethodImplOptions.NoInlining)]
		internal void SetOwner(IFormatProvider<CharacterFormatData> parent)
		{
		}

		public CharacterStyle Style
		{
			[MethodImpl(MethodImplOptions.NoInlining)]
			get
			{
				return default(CharacterStyle);
			}

			[MethodImpl(MethodImplOptions.NoInlining)]
			set
			{
			}
		}

		public bool Strikethrough
		{
			[MethodImpl(MethodImplOptions.NoInlining)]
			get
			{
				return true;
			}

			[MethodImpl(MethodImplOptions.NoInlining)]
			set
			{
			}
		}

		public bool DoubleStrikethrough
		{
			[MethodImpl(MethodImplOptions.NoInlining)]
			get
			{
				return true;
			}

			[MethodImpl(MethodImplOptions.NoInlining)]
			set
			{
			}
		}

		public bool Superscript
		{
			[MethodImpl(MethodImplOptions.NoInlining)]
			get
			{
				return true;
			}

			[MethodImpl(MethodImplOptions.NoInlining)]
			set
			{
			}
		}

		public bool Subscript
		{
			[MethodImpl(MethodImplOptions.NoInlining)]
			get
			{
				return true;
			}

			[MethodImpl(MethodImplOptions.NoInlining)]
			set
			{
			}
		}

		public bool SmallCaps
		{
			[MethodImpl(MethodImplOptions.NoInlining)]
			get
			{
				return true;
			}

			[MethodImpl(MethodImplOptions.NoInlining)]
			set
			{
			}
		}

		public bool AllCaps
		{
			[MethodImpl(MethodImplOptions.NoInlining)]
			get
			{
				return true;
			}

			[MethodImpl(MethodImplOptions.NoInlining)]
			set
			{
			}
		}

		public bool Hidden
		{
			[MethodImpl(MethodImplOptions.NoInlining)]
			get
			{
				return true;
			}

			[MethodImpl(MethodImplOptions.NoInlining)]
			set
			{
			}
		}

		public bool Bold
		{
			[MethodImpl(MethodImplOptions.NoInlining)]
			get
			{
				return true;
			}

			[MethodImpl(MethodImplOptions.NoInlining)]
			set
			{
			}
		}

		public bool Italic
		{
			[MethodImpl(MethodImplOptions.NoInlining)]
			get
			{
				return true;
			}

			[MethodImpl(MethodImplOptions.NoInlining)]
			set
			{
			}
		}

		public bool RightToLeft
		{
			[MethodImpl(MethodImplOptions.NoInlining)]
			get
			{
				return true;
			}

			[MethodImpl(MethodImplOptions.NoInlining)]
			set
			{
			}
		}

		public double Size
		{
			[MethodImpl(MethodImplOptions.NoInlining)]
			get
			{
				return default(double);
			}

			[MethodImpl(MethodImplOptions.NoInlining)]
			set
			{
			}
		}

		public string FontName
		{
			[MethodImpl(MethodImplOptions.NoInlining)]
			get
			{
				return default(string);
			}

			[MethodImpl(MethodImplOptions.NoInlining)]
			set
			{
			}
		}

		internal Fonts Fonts
		{
			[MethodImpl(MethodImplOptions.NoInlining)]
			get
			{
				return default(Fonts);
			}
		}

		public UnderlineType UnderlineStyle
		{
			[MethodImpl(MethodImplOptions.NoInlining)]
			get
			{
				return default(UnderlineType);
			}

			[MethodImpl(MethodImplOptions.NoInlining)]
			set
			{
			}
		}

		public Color FontColor
		{
			[MethodImpl(MethodImplOptions.NoInlining)]
			get
			{
				return default(Color);
			}

			[MethodImpl(MethodImplOptions.NoInlining)]
			set
			{
			}
		}

		public Color HighlightColor
		{
			[MethodImpl(MethodImplOptions.NoInlining)]
			get
			{
				return default(Color);
			}

			[MethodImpl(MethodImplOptions.NoInlining)]
			set
			{
			}
		}

		public Color BackgroundColor
		{
			[MethodImpl(MethodImplOptions.NoInlining)]
			get
			{
				return default(Color);
			}

			[MethodImpl(MethodImplOptions.NoInlining)]
			set
			{
			}
		}

		/// <summary>
		/// DebuggerBrowsableState.Never hides this property from debugger variable windows; it
		/// stays readable in code.
		/// </summary>
		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		internal Color ResolvedBackgroundColor
		{
			[MethodImpl(MethodImplOptions.NoInlining)]
			get
			{
				return default(Color);
			}
		}

		public Color UnderlineColor
		{
			[MethodImpl(MethodImplOptions.NoInlining)]
			get
			{
				return default(Color);
			}

			[MethodImpl(MethodImplOptions.NoInlining)]
			set
			{
			}
		}

		public double Kerning
		{
			[MethodImpl(MethodImplOptions.NoInlining)]
			get
			{
				return default(double);
			}

			[MethodImpl(MethodImplOptions.NoInlining)]
			set
			{
			}
		}

		public double Spacing
		{
			[MethodImpl(MethodImplOptions.NoInlining)]
			get
			{
				return default(double);
			}

			[MethodImpl(MethodImplOptions.NoInlining)]
			set
			{
			}
		}

		public double Position
		{
			[MethodImpl(MethodImplOptions.NoInlining)]
			get
			{
				return default(double);
			}

			[MethodImpl(MethodImplOptions.NoInlining)]
			set
			{
			}
		}

		/// <summary>
		/// Unlike Size, Kerning, Spacing and Position, which are double, this value is an int.
		/// </summary>
		public int Scaling
		{
			[MethodImpl(MethodImplOptions.NoInlining)]
			get
			{
				return default(int);
			}

			[MethodImpl(MethodImplOptions.NoInlining)]
			set
			{
			}
		}

		public SingleBorder Border
		{
			[MethodImpl(MethodImplOptions.NoInlining)]
			get
			{
				return default(SingleBorder);
			}

			[MethodImpl(MethodImplOptions.NoInlining)]
			set
			{
			}
		}

		public CultureInfo Language
		{
			[MethodImpl(MethodImplOptions.NoInlining)]
			get
			{
				return default(CultureInfo);
			}

			[MethodImpl(MethodImplOptions.NoInlining)]
			set
			{
			}
		}

		/// <summary>
		/// Private and hidden from debugger windows in the same way as ResolvedBackgroundColor.
		/// </summary>
		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		private Color AutoForegroundColor
		{
			[MethodImpl(MethodImplOptions.NoInlining)]
			get
			{
				return default(Color);
			}
		}

		/// <summary>
		/// Receives the change as a delegate over CharacterFormatData instead of a plain value.
		/// </summary>
		[MethodImpl(MethodImplOptions.NoInlining)]
		private void SetProperty(Action<CharacterFormatData> action)
		{
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		public override void ClearFormatting()
		{
		}

		/// <summary>
		/// Overridden together with GetHashCode; a change to one must keep equal instances hashing
		/// alike, because hashed collections such as Dictionary rely on that pairing.
		/// </summary>
		[MethodImpl(MethodImplOptions.NoInlining)]
		public override bool Equals(object obj)
		{
			return true;
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		public override int GetHashCode()
		{
			return default(int);
		}

		/// <summary>
		/// C# requires == and != to be declared as a pair, so both operators are defined here.
		/// </summary>
		[MethodImpl(MethodImplOptions.NoInlining)]
		public static bool operator ==(CharacterFormat first, CharacterFormat second)
		{
			return true;
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		public static bool operator !=(CharacterFormat first, CharacterFormat second)
		{
			return true;
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		public CharacterFormat Clone()
		{
			return default(CharacterFormat);
		}

		/// <summary>
		/// Generic over the result type, so the same shape fits the bool, double, Color, string and
		/// other properties; the delegate picks the value out of CharacterFormatData.
		/// </summary>
		[MethodImpl(MethodImplOptions.NoInlining)]
		private T ResolveValue<T>(Func<CharacterFormatData, T> resolverFunc)
		{
			return default(T);
		}

		/// <summary>
		/// Takes two delegates that each read a nullable bool from CharacterFormatData, one named
		/// master and one slave, and returns a plain bool.
		/// </summary>
		[MethodImpl(MethodImplOptions.NoInlining)]
		private bool ResolveDependentProperties(Func<CharacterFormatData, bool?> masterResolverFunc, Func<CharacterFormatData, bool?> slaveResolverFunc)
		{
			return true;
		}

		/// <summary>
		/// Static, so a color can be checked without a CharacterFormat instance.
		/// </summary>
		[MethodImpl(MethodImplOptions.NoInlining)]
		internal static bool IsHighlightColorSupported(Color color)
		{
			return true;
		}

		/// <summary>
		/// The getter delegate selects which string to read from FontsData.
		/// </summary>
		[MethodImpl(MethodImplOptions.NoInlining)]
		private string GetFontName(Func<FontsData, string> fontNameGetter)
		{
			return default(string);
		}

		/// <summary>
		/// The delegate maps one FontsData to another, returning a FontsData value rather than
		/// taking an action.
		/// </summary>
		[MethodImpl(MethodImplOptions.NoInlining)]
		private void SetFonts(Func<FontsData, FontsData> fontsDataSetter)
		{
		}

		static CharacterFormat()
		{
			// Seventeen keys, with Color.Empty among the named colors. A collection initializer
			// calls Dictionary.Add, which throws ArgumentException for a key equal to one already
			// present, so a repeated color here would fail type initialization and make the first
			// use of CharacterFormat throw TypeInitializationException.
			highlightColors = new Dictionary<Color, object>
			{
				{Color.Black, null},
				{Color.Blue, null},
				{Color.Cyan, null},
				{Color.DarkBlue, null},
				{Color.DarkCyan, null},
				{Color.DarkGray, null},
				{Color.DarkGreen, null},
				{Color.DarkMagenta, null},
				{Color.DarkRed, null},
				{Color.DarkYellow, null},
				{Color.Green, null},
				{Color.LightGray, null},
				{Color.Magenta, null},
				{Color.Empty, null},
				{Color.Red, null},
				{Color.White, null},
				{Color.Yellow, null},
			};
		}
	}
}
