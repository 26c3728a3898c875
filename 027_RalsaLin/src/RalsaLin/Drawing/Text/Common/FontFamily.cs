/*
 * Represents a font family as an identifier, with its base URI and family name, paired with a
 * CanonicalFontFamily that supplies names, typefaces, family maps and metrics. BaseUri and Source
 * come straight from the identifier, while names, maps, baseline, line spacing and typefaces are
 * read through GetCanonical(). The IFontFamily members expose the identifier by reference and let
 * the canonical object and the canonicalIsNull flag be read and replaced from outside this class.
 * Equality, hashing and text form are delegated to the shared EqualsCore, GetHashCodeCore and
 * ToStringCore helpers.
 */
using System;
using System.Collections.Generic;
using System.Diagnostics;

namespace RalsaLin.Drawing.Text.Common {
 sealed class FontFamily : IFontFamily, IEquatable<IFontFamily>, IEquatable<FontFamily> {
  [DebuggerBrowsable(DebuggerBrowsableState.Never)]
  FontFamilyIdentifier id;
  [DebuggerBrowsable(DebuggerBrowsableState.Never)]
  CanonicalFontFamily canonical;
  [DebuggerBrowsable(DebuggerBrowsableState.Never)]
  bool canonicalIsNull;
  [DebuggerBrowsable(DebuggerBrowsableState.Never)]
  FamilyTypefaceCollection familyTypefaces;

  public FontFamily()
   : this(FontFamilyIdentifier.Empty, new CanonicalCompositeFontFamily()) {
  }

  public FontFamily(string familyName)
   : this(null, familyName) {
  }

  public FontFamily(Uri baseUri, string familyName)
   : this(FontFamilyIdentifier.Create(baseUri, familyName), null) {
  }

  internal FontFamily(FontFamilyIdentifier id, CanonicalFontFamily canonical) {
   this.id = id;
   this.canonical = canonical;
  }

  #region Static members

  internal static FontFamily FromCanonical(CanonicalFontFamily canonical) {
   // Null maps to null; otherwise the identifier is built from the canonical family's Id.
   return canonical == null ? null : new FontFamily(FontFamilyIdentifier.CreateFriendly(canonical.Id), canonical);
  }

  #endregion

  #region IFontFamily members

  #region IFontFamily.Identifier

  [DebuggerBrowsable(DebuggerBrowsableState.Never)]
  ref FontFamilyIdentifier IFontFamily._id {
   get {
    // Returned by reference, so callers going through the interface can change the stored
    // identifier field in place.
    return ref this.id;
   }
  }

  #endregion

  #region IFontFamily._canonical

  [DebuggerBrowsable(DebuggerBrowsableState.Never)]
  CanonicalFontFamily IFontFamily._canonical {
   get {
    return this.canonical;
   }
   set {
    this.canonical = value;
   }
  }

  #endregion

  #region IFontFamily._canonicalIsNull

  [DebuggerBrowsable(DebuggerBrowsableState.Never)]
  bool IFontFamily._canonicalIsNull {
   get {
    return this.canonicalIsNull;
   }
   set {
    this.canonicalIsNull = value;
   }
  }

  #endregion

  #region IFontFamily.IsCanonical

  [DebuggerBrowsable(DebuggerBrowsableState.Never)]
  bool IFontFamily.IsCanonical {
   get {
    return false;
   }
  }

  #endregion

  #endregion

  #region FamilyName

  public Uri BaseUri {
   get {
    return this.id.BaseUri;
   }
  }

  public string Source {
   get {
    return this.id.FamilyName;
   }
  }

  public LanguageSpecificStringDictionary FamilyNames {
   get {
    return this.GetCanonical().FamilyNames;
   }
  }

  #endregion

  #region FamilyTypefaces

  public FamilyTypefaceCollection FamilyTypefaces {
   get {
    // Built over whatever typeface collection GetCanonical returns at first access; replacing the
    // canonical object later does not rebuild it.
    return this.familyTypefaces ?? (this.familyTypefaces = new FamilyTypefaceCollection(this.GetCanonical().Typefaces));
   }
  }

  #endregion

  #region FamilyMaps

  public FontFamilyMapCollection FamilyMaps {
   get {
    return this.GetCanonical().FamilyMaps;
   }
  }

  #endregion

  #region Baseline

  public double Baseline {
   get {
    return this.GetCanonical().Baseline;
   }
   set {
    this.GetCanonical().Baseline = value;
   }
  }

  #endregion

  #region LineSpacing

  public double LineSpacing {
   get {
    return this.GetCanonical().LineSpacing;
   }
   set {
    this.GetCanonical().LineSpacing = value;
   }
  }

  #endregion

  #region GetTypefaces

  public ICollection<Typeface> GetTypefaces() {
   // Returns a new collection on each call; each canonical typeface is paired with this family and
   // its own axes to make a Typeface.
   return new TypefaceCollection<FontFamily, Typeface>(
    this.GetCanonical().Typefaces,
    this,
    (fontFamily, canonicalTypeface) => new Typeface(fontFamily, canonicalTypeface.Axes, canonicalTypeface)
   );
  }

  #endregion

  #region Equality members

  public bool Equals(FontFamily other) {
   return this.EqualsCore(other);
  }

  public override bool Equals(object obj) {
   FontFamily other = obj as FontFamily;
   // Any object that is not a FontFamily, null included, is unequal here; Equals(FontFamily)
   // instead passes null through to EqualsCore.
   return other == null ? false : this.EqualsCore(other);
  }

  public override int GetHashCode() {
   return this.GetHashCodeCore();
  }

  #endregion

  #region ToString

  public override string ToString() {
   return this.ToStringCore();
  }

  #endregion

  #region IEquatable<IFontFamily> members

  bool IEquatable<IFontFamily>.Equals(IFontFamily other) {
   return this.EqualsCore(other);
  }

  #endregion
 }
}
