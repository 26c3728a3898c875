/*
 * Event data for HyphenationDictionaryLoading: carries the requested culture and exposes the
 * dictionary through DocumentModel.HyphenationDictionaries, so a setter stores it there under that
 * culture and rejects null.
 */
using System;
using System.Diagnostics.CodeAnalysis;
using System.Globalization;
using RalsaLin.Document.Exceptions;

namespace RalsaLin.Document.Hyphenation
{
  public sealed class HyphenationDictionaryLoadingEventArgs : EventArgs
  {
    public CultureInfo CultureInfo { get; }

    internal HyphenationDictionaryLoadingEventArgs(CultureInfo cultureInfo) => CultureInfo = cultureInfo;

    public HyphenationDictionary HyphenationDictionary
    {
      get => DocumentModel.HyphenationDictionaries[CultureInfo];
      set => DocumentModel.HyphenationDictionaries[CultureInfo] = value ?? throw new ArgumentNullException(nameof(value));
    }
  }
}
