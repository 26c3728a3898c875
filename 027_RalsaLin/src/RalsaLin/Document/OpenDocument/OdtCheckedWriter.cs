using System;
using RalsaLin.Document.StyleImplementation;

namespace RalsaLin.Document.OpenDocument
{
  /// <summary>Helps writing element conditionally for ODT.</summary>
  /// <typeparam name="TFormatData">The type parameter for checked format data.</typeparam>
  internal struct OdtCheckedWriter<TFormatData>
    where TFormatData : FormatData<TFormatData>
  {
    #region constants and fields

    /// <summary>The format data provider for the checked element.</summary>
    private readonly IFormatProvider<TFormatData> _formatDataProvider;

    /// <summary>The parent's format data provider for the checked element.</summary>
    private readonly IFormatProvider<TFormatData> _parentFormatDataProvider;

    /// <summary>The writer for writing element.</summary>
    private readonly OdtXmlTextWriter _writer;

    #endregion

    #region construction and destruction

    /// <summary>Initializes a new instance of the <see cref="OdtCheckedWriter{TFormatData}" /> struct.</summary>
    /// <param name="writer">The wrapped writer.</param>
    /// <param name="formatDataProvider">The format data provider for checking value.</param>
    /// <param name="parentFormatDataProvider">The format data provider for the parent.</param>
    public OdtCheckedWriter(OdtXmlTextWriter writer, IFormatProvider<TFormatData> formatDataProvider, IFormatProvider<TFormatData> parentFormatDataProvider)
    {
      _writer = writer;
      _formatDataProvider = formatDataProvider;
      _parentFormatDataProvider = parentFormatDataProvider;
    }

    #endregion

    #region methods

    /// <summary>Checks if format data has a value.</summary>
    /// <typeparam name="T">The type parameter to check for.</typeparam>
    /// <param name="selector">The data selector.</param>
    /// <param name="value">The resolved out value.</param>
    /// <returns>Returns <c>true</c> if value is not default. <c>False</c> otherwise.</returns>
    public bool CheckForStruct<T>(Func<TFormatData, T?> selector, out T value)
      where T : struct
    {
      // An unset (null) value is never reported; otherwise it is reported only when there is no
      // parent or the parent resolves to a different value, including a parent that resolves to
      // null.
      var checkValue = Format.ResolveValue(_formatDataProvider, selector);
      if (checkValue != null)
      {
        // The parent is resolved only when a parent provider exists, so a missing parent counts as
        // "always differs" rather than as a null comparison.
        var parentValue = _parentFormatDataProvider != null ? Format.ResolveValue(_parentFormatDataProvider, selector) : null;
        if (_parentFormatDataProvider == null || !checkValue.Equals(parentValue))
        {
          value = checkValue.Value;
          return true;
        }
      }

      // The out value is default(T) whenever false is returned, so callers must check the result
      // before using it.
      value = default(T);
      return false;
    }

    /// <summary>Checks if format data has a value.</summary>
    /// <typeparam name="T">The type parameter to check for.</typeparam>
    /// <param name="selector">The data selector.</param>
    /// <param name="value">The resolved out value.</param>
    /// <returns>Returns <c>true</c> if value differs from the parent's. <c>False</c> otherwise.</returns>
    public bool CheckForStruct<T>(Func<TFormatData, T> selector, out T value)
      where T : struct
    {
      var checkValue = Format.ResolveValue(_formatDataProvider, selector);
      // With a non-nullable selector there is no "unset" state: the value is reported whenever
      // there is no parent, even if it equals default(T), and is suppressed only when it equals
      // the parent's value.
      if (_parentFormatDataProvider == null || !checkValue.Equals(Format.ResolveValue(_parentFormatDataProvider, selector)))
      {
        value = checkValue;
        return true;
      }

      value = default(T);
      return false;
    }

    /// <summary>Checks if format data has a value.</summary>
    /// <typeparam name="T">The type parameter to check for.</typeparam>
    /// <param name="selector">The data selector.</param>
    /// <param name="value">The resolved out value.</param>
    /// <returns>Returns <c>true</c> if value is not default. <c>False</c> otherwise.</returns>
    public bool CheckFor<T>(Func<TFormatData, T> selector, out T value)
      where T : class
    {
      var checkValue = Format.ResolveValue(_formatDataProvider, selector);
      if (checkValue != null)
      {
        // Equals is called on the child's value, so the type's own Equals override decides whether
        // the parent matches; reference types without one compare by identity.
        var parentValue = _parentFormatDataProvider != null ? Format.ResolveValue(_parentFormatDataProvider, selector) : null;
        if (_parentFormatDataProvider == null || !checkValue.Equals(parentValue))
        {
          value = checkValue;
          return true;
        }
      }

      value = default(T);
      return false;
    }

    /// <summary>Checks if format data has a value.</summary>
    /// <param name="selector">The data selector.</param>
    /// <returns>Returns <c>true</c> if value is true. <c>False</c> otherwise.</returns>
    public bool CheckFor(Func<TFormatData, bool?> selector)
    {
      var checkValue = Format.ResolveValue(_formatDataProvider, selector);
      // Only a resolved true counts; false and null are treated alike, so a child that sets false
      // over a parent's true is not reported here.
      return checkValue == true && (_parentFormatDataProvider == null || Format.ResolveValue(_parentFormatDataProvider, selector) != true);
    }

    /// <summary>Writes the specified attributes.</summary>
    /// <typeparam name="T">The value to write.</typeparam>
    /// <param name="selector">The value selector.</param>
    /// <param name="valueConverter">The value converter.</param>
    /// <param name="attribute1">The attribute1.</param>
    /// <param name="attribute2">The attribute2.</param>
    /// <param name="attribute3">The attribute3.</param>
    /// <returns>Returns <c>true</c> if value is written. <c>False</c> otherwise.</returns>
    public bool WriteStruct<T>(Func<TFormatData, T?> selector, Func<T, string> valueConverter, string attribute1, string attribute2 = null, string attribute3 = null)
      where T : struct
    {
      var checkValue = Format.ResolveValue(_formatDataProvider, selector);

      // Skips writing when the value is unset or matches the parent; the && binds tighter than ||,
      // so the parent is resolved only for a non-null value with a parent present.
      if (checkValue == null
        || _parentFormatDataProvider != null
        && checkValue.Equals(Format.ResolveValue(_parentFormatDataProvider, selector)))
      {
        return false;
      }

      // The converter runs only after the inherited-value check, so it never sees a null or a
      // value already stored on the parent.
      return WriteAttributeValue(valueConverter(checkValue.Value), attribute1, attribute2, attribute3);
    }

    /// <summary>Writes the specified attributes.</summary>
    /// <typeparam name="T">The value to write.</typeparam>
    /// <param name="selector">The value selector.</param>
    /// <param name="valueConverter">The value converter.</param>
    /// <param name="attribute1">The attribute1.</param>
    /// <param name="attribute2">The attribute2.</param>
    /// <param name="attribute3">The attribute3.</param>
    /// <returns>Returns <c>true</c> if value is written. <c>False</c> otherwise.</returns>
    public bool WriteStruct<T>(Func<TFormatData, T> selector, Func<T, string> valueConverter, string attribute1, string attribute2 = null, string attribute3 = null)
      where T : struct
    {
      var checkValue = Format.ResolveValue(_formatDataProvider, selector);

      // Without a parent the value is always written, even when it equals default(T); with a
      // parent, only a differing value is written.
      if (_parentFormatDataProvider != null
        && checkValue.Equals(Format.ResolveValue(_parentFormatDataProvider, selector)))
      {
        return false;
      }

      return WriteAttributeValue(valueConverter(checkValue), attribute1, attribute2, attribute3);
    }

    /// <summary>Writes the specified attributes.</summary>
    /// <typeparam name="T">The value to write.</typeparam>
    /// <param name="selector">The value selector.</param>
    /// <param name="valueConverter">The value converter.</param>
    /// <param name="attribute1">The attribute1.</param>
    /// <param name="attribute2">The attribute2.</param>
    /// <param name="attribute3">The attribute3.</param>
    /// <returns>Returns <c>true</c> if value is written. <c>False</c> otherwise.</returns>
    public bool Write<T>(Func<TFormatData, T> selector, Func<T, string> valueConverter, string attribute1, string attribute2 = null, string attribute3 = null)
      where T : class
    {
      var checkValue = Format.ResolveValue(_formatDataProvider, selector);
      
      // Same rule as the nullable struct overload: nothing is written for null or for a value
      // equal to the parent's.
      if (checkValue == null
        || _parentFormatDataProvider != null
        && checkValue.Equals(Format.ResolveValue(_parentFormatDataProvider, selector)))
      {
        return false;
      }

      return WriteAttributeValue(valueConverter(checkValue), attribute1, attribute2, attribute3);
    }

    /// <summary>Writes the value when resolved value is true.</summary>
    /// <param name="selector">The value selector.</param>
    /// <param name="valueConverter">The value converter.</param>
    /// <param name="attribute1">The attribute1.</param>
    /// <param name="attribute2">The attribute2.</param>
    /// <param name="attribute3">The attribute3.</param>
    /// <returns>Returns <c>true</c> if value is written. <c>False</c> otherwise.</returns>
    public bool WriteIfTrue(Func<TFormatData, bool?> selector, Func<bool, string> valueConverter, string attribute1, string attribute2 = null, string attribute3 = null)
    {
      var checkValue = Format.ResolveValue(_formatDataProvider, selector);
      
      // Writes only when the child is explicitly true and the parent is not true; a child false or
      // null never produces an attribute.
      if (checkValue != true
        || _parentFormatDataProvider != null
        && Format.ResolveValue(_parentFormatDataProvider, selector) == true)
      {
        return false;
      }

      // checkValue.Value is always true here, so the converter only ever receives true.
      return WriteAttributeValue(valueConverter(checkValue.Value), attribute1, attribute2, attribute3);
    }

    /// <summary>Writes the value when resolved value is true.</summary>
    /// <param name="selector">The value selector.</param>
    /// <param name="value">The value.</param>
    /// <param name="attribute1">The attribute1.</param>
    /// <param name="attribute2">The attribute2.</param>
    /// <param name="attribute3">The attribute3.</param>
    /// <returns>Returns <c>true</c> if value is written. <c>False</c> otherwise.</returns>
    public bool WriteIfTrue(Func<TFormatData, bool?> selector, string value, string attribute1, string attribute2 = null, string attribute3 = null)
    {
      var checkValue = Format.ResolveValue(_formatDataProvider, selector);

      if (checkValue != true
        || _parentFormatDataProvider != null
        && Format.ResolveValue(_parentFormatDataProvider, selector) == true)
      {
        return false;
      }

      // The fixed string is written as is for every attribute name given, with no conversion.
      return WriteAttributeValue(value, attribute1, attribute2, attribute3);
    }

    /// <summary>Writes the attribute value.</summary>
    /// <param name="attributeValue">The attribute value.</param>
    /// <param name="attribute1">The attribute1.</param>
    /// <param name="attribute2">The attribute2.</param>
    /// <param name="attribute3">The attribute3.</param>
    /// <returns>Returns <c>true</c> if value is written. <c>False</c> otherwise.</returns>
    private bool WriteAttributeValue(string attributeValue, string attribute1, string attribute2 = null, string attribute3 = null)
    {
      // A converter returning null means "nothing to write": no attribute is emitted and the
      // caller sees false, even though the value differed from the parent.
      if (attributeValue == null)
      {
        return false;
      }

      // The same converted string goes to every supplied attribute name; attribute1 is always
      // written, while attribute2 and attribute3 are written only when not null, keeping their
      // listed order.
      _writer.WithAttribute(attribute1, attributeValue);
      if (attribute2 != null)
      {
        _writer.WithAttribute(attribute2, attributeValue);
      }

      if (attribute3 != null)
      {
        _writer.WithAttribute(attribute3, attributeValue);
      }

      return true;
    }

    #endregion
  }
}
