/*
 * Represents a font family that is its own canonical form. It holds an identifier, an index into
 * the owning collection's font directory URIs and its typefaces, and it builds and caches a WPF
 * FontFamily from them on demand. Equality, hashing and text all go through FontFamilyExtensions.
 * Changes are allowed only while the identifier is unresolved, and each allowed change drops the
 * cached WPF objects.
 */
using System;
using System.Collections.Generic;
using System.Diagnostics;
using System.Diagnostics.CodeAnalysis;

namespace RalsaLin.Drawing.Text
{
	internal abstract class CanonicalFontFamily : IFontFamily, IEquatable<IFontFamily>, IEquatable<CanonicalFontFamily>
	{
		#region Fields
		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		private FontFamilyIdentifier id;
		/// <summary>
		/// Index into Collection.FontDirectoryUris; GetWpfId treats indices 0 and 1 specially.
		/// </summary>
		internal readonly int FontDirectoryUriIndex;

		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		private System.Windows.Media.FontFamily wpf;
		#endregion

		#region Properties
		public FontFamilyIdentifier Id
		{
			get { return this.id; }
		}

		public abstract bool IsComposite { get; }
		public abstract LanguageSpecificStringDictionary FamilyNames { get; }

		internal int FamilyNameCount;

		internal virtual bool IsVariable
		{
			get { return false; }
		}

		public abstract double Baseline { get; set; }
		public abstract double LineSpacing { get; set; }

		public CanonicalTypefaceCollection Typefaces { get; private set; }
		internal CanonicalFontFamilyCollection Collection { get; private set; }

		internal void SetCollection(CanonicalFontFamilyCollection value)
		{
			this.Collection = value;
		}

		public virtual FontFamilyMapCollection FamilyMaps
		{
			 get { return FontFamilyMapCollection.Empty; }
		}
		#endregion

		#region C'tor
		protected CanonicalFontFamily(FontFamilyIdentifier id, int fontDirectoryUriIndex, IList<CanonicalTypeface> typefaces)
		{
			this.id = id;
			this.FontDirectoryUriIndex = fontDirectoryUriIndex;

			this.Typefaces = new CanonicalTypefaceCollection(this, typefaces);
		}
		#endregion

		#region Members
		/// <summary>
		/// Throws once the identifier is resolved; otherwise clears the cached WPF family so the
		/// next GetWpf rebuilds it from the changed values.
		/// </summary>
		internal void VerifyChangeable()
		{
			if (this.Id.IsResolved)
				throw new NotSupportedException("The object is marked 'Read Only'.");

			ResetWpf();
		}

		#region IEquatable<CanonicalFontFamily>
		public bool Equals(CanonicalFontFamily other)
		{
			return FontFamilyExtensions.EqualsCore(this, other);
		}
		#endregion

		#region Overrides
		public sealed override bool Equals(object obj)
		{
			CanonicalFontFamily cff = obj as CanonicalFontFamily;
			return cff != null && FontFamilyExtensions.EqualsCore(this, cff);
		}

		public sealed override int GetHashCode()
		{
			return FontFamilyExtensions.GetHashCodeCore(this);
		}

		public sealed override string ToString()
		{
			return FontFamilyExtensions.ToStringCore(this);
		}
		#endregion
		#endregion

		#region IFontFamily
		bool IEquatable<IFontFamily>.Equals(IFontFamily other)
		{
			return FontFamilyExtensions.EqualsCore(this, other);
		}

		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		ref FontFamilyIdentifier IFontFamily._id
		{
			get { return ref this.id; }
		}

		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		CanonicalFontFamily IFontFamily._canonical
		{
			// A canonical family is its own canonical form, so this setter and the one below throw
			// instead of redirecting it.
			get { return this; }
			set { throw new InvalidOperationException(); }
		}

		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		bool IFontFamily._canonicalIsNull
		{
			get { return false; }
			set { throw new InvalidOperationException(); }
		}

		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		bool IFontFamily.IsCanonical { get { return true; } }
		#endregion

		#region WPF factories
		/// <summary>
		/// Only the family for this object's own directory index is cached.
		/// </summary>
		internal System.Windows.Media.FontFamily GetWpf()
		{
			if (this.wpf == null)
				this.wpf = CreateWpf(GetWpfId(this.FontDirectoryUriIndex));

			return this.wpf;
		}

		private void ResetWpf()
		{
			// Typeface WPF state is reset only when a cached family existed.
			if (this.wpf != null)
			{
				this.wpf = null;
				this.Typefaces.ResetWpf();
			}
		}

		internal System.Windows.Media.FontFamily GetWpf(int fontDirectoryUriIndex)
		{
			// Other directory indices build a new WPF family on every call, uncached.
			return fontDirectoryUriIndex == this.FontDirectoryUriIndex ? GetWpf() : CreateWpf(GetWpfId(fontDirectoryUriIndex));
		}

		internal FontFamilyIdentifier GetWpfId(int fontDirectoryUriIndex)
		{
			// An unresolved identifier yields Empty rather than a WPF identifier.
			if (!this.id.IsResolved)
				return FontFamilyIdentifier.Empty;

			// Collection must be set before this point. Index 0 with more than one directory maps
			// to StandardFonts.Uri, but a composite family there gets Empty.
			if (fontDirectoryUriIndex == 0 && this.Collection.FontDirectoryUris.Length > 1) // "standard" fonts in a dynamic collection
			{
				if (this.IsComposite)
					return FontFamilyIdentifier.Empty;

				return FontFamilyIdentifier.CreateFriendly(StandardFonts.Uri, this.id.FamilyName);
			}

			Uri[] fontDirectoryUris = this.Collection.FontDirectoryUris;
			// Index 1 gives a null base URI; for example, index 2 uses fontDirectoryUris[2] with
			// the same family name.
			return FontFamilyIdentifier.CreateFriendly(
				fontDirectoryUriIndex == 1 ? null : fontDirectoryUris[fontDirectoryUriIndex],
				this.id.FamilyName);
		}

		[SuppressMessage("Microsoft.Design", "CA1062:Validate arguments of public methods", MessageId = "0")]
		protected virtual System.Windows.Media.FontFamily CreateWpf(FontFamilyIdentifier id)
		{
			return WpfFontFamilyFactory.Create(id.BaseUri, id.FamilyName);
		}
		#endregion
	}
}
