/*
 * Maps cultures to hyphenation dictionaries and picks the one to use for a culture. A lookup tries
 * the map first, then raises HyphenationDictionaryLoading so a handler can supply a dictionary,
 * and finally falls back to a TeX pattern dictionary parsed once from an embedded resource and
 * cached. The IDictionary members forward to a private Dictionary, with the key/value-pair
 * collection members implemented explicitly.
 */
using System;
using System.Collections;
using System.Collections.Generic;
using System.Diagnostics;
using System.Diagnostics.CodeAnalysis;
using System.Globalization;
using System.IO;
using RalsaLin.Document.Exceptions;
using RalsaLin.IO;

namespace RalsaLin.Document.Hyphenation
{
  public sealed class HyphenationDictionaryCollection : IDictionary<CultureInfo, HyphenationDictionary>
  {
    [DebuggerBrowsable(DebuggerBrowsableState.Never)]
    readonly IDictionary<CultureInfo, HyphenationDictionary> dictionary = new Dictionary<CultureInfo, HyphenationDictionary>();
    [DebuggerBrowsable(DebuggerBrowsableState.Never)]
    HyphenationDictionary fallbackHyphenationDictionary;

    internal HyphenationDictionaryCollection() { }

    public HyphenationDictionary this[CultureInfo key]
    {
      get => dictionary[key];
      set => dictionary[key] = value;
    }
    public ICollection<CultureInfo> Keys => dictionary.Keys;
    public ICollection<HyphenationDictionary> Values => dictionary.Values;
    public int Count => dictionary.Count;
    /// <summary>
    /// Parsed on first use and kept for every later call; the resource stream is disposed as soon
    /// as parsing ends.
    /// </summary>
    private HyphenationDictionary FallbackHyphenationDictionary
    {
      get
      {
        if (fallbackHyphenationDictionary == null)
          using (Stream stream = typeof(HyphenationDictionaryCollection).Assembly.GetManifestResourceStream("RalsaLin.Document.Resources.hyph-en-gb.tex"))
            fallbackHyphenationDictionary = TexHyphenationDictionary.Load(stream);

        return fallbackHyphenationDictionary;
      }
    }
    public void Add(CultureInfo key, HyphenationDictionary value) => dictionary.Add(key, value);
    public bool Remove(CultureInfo key) => dictionary.Remove(key);
    public void Clear() => dictionary.Clear();
    public bool ContainsKey(CultureInfo key) => dictionary.ContainsKey(key);
    public bool TryGetValue(CultureInfo key, out HyphenationDictionary value) => dictionary.TryGetValue(key, out value);

    public event EventHandler<HyphenationDictionaryLoadingEventArgs> HyphenationDictionaryLoading;

    /// <summary>
    /// Returns null when no handler is attached. Handlers are called with a null sender. Afterwards
    /// the args' getter reads the culture from DocumentModel.HyphenationDictionaries, and a
    /// KeyNotFoundException from that lookup, as when no handler stored a dictionary, becomes null.
    /// </summary>
    HyphenationDictionary OnHyphenationDictionaryLoading(CultureInfo cultureInfo)
    {
      // Copied to a local so that a handler removed between the null check and the call cannot
      // leave a null delegate to invoke.
      EventHandler<HyphenationDictionaryLoadingEventArgs> eventHandler = HyphenationDictionaryLoading;
      if (eventHandler == null)
        return null;

      HyphenationDictionaryLoadingEventArgs eventArgs = new HyphenationDictionaryLoadingEventArgs(cultureInfo);
      eventHandler(null, eventArgs);
      try
      {
        return eventArgs.HyphenationDictionary;
      }
      catch (KeyNotFoundException)
      {
        return null;
      }
    }

    /// <summary>
    /// Order is map, then event, then fallback. Example: for a culture with no entry and no
    /// handler, TryGetValue fails, the event helper returns null, and the embedded fallback
    /// dictionary is returned.
    /// </summary>
    internal External.Rendering.Hyphenation.IHyphenationDictionary GetHyphenationDictionary(CultureInfo cultureInfo) => TryGetValue(cultureInfo, out HyphenationDictionary value) || (value = OnHyphenationDictionaryLoading(cultureInfo)) != null ? value : FallbackHyphenationDictionary;

    bool ICollection<KeyValuePair<CultureInfo, HyphenationDictionary>>.IsReadOnly => dictionary.IsReadOnly;
    void ICollection<KeyValuePair<CultureInfo, HyphenationDictionary>>.Add(KeyValuePair<CultureInfo, HyphenationDictionary> item) => dictionary.Add(item.Key, item.Value);
    bool ICollection<KeyValuePair<CultureInfo, HyphenationDictionary>>.Remove(KeyValuePair<CultureInfo, HyphenationDictionary> item) => dictionary.Remove(item);
    bool ICollection<KeyValuePair<CultureInfo, HyphenationDictionary>>.Contains(KeyValuePair<CultureInfo, HyphenationDictionary> item) => dictionary.Contains(item);
    void ICollection<KeyValuePair<CultureInfo, HyphenationDictionary>>.CopyTo(KeyValuePair<CultureInfo, HyphenationDictionary>[] array, int arrayIndex) => dictionary.CopyTo(array, arrayIndex);
    IEnumerator IEnumerable.GetEnumerator() => dictionary.GetEnumerator();
    IEnumerator<KeyValuePair<CultureInfo, HyphenationDictionary>> IEnumerable<KeyValuePair<CultureInfo, HyphenationDictionary>>.GetEnumerator() => dictionary.GetEnumerator();
  }
}
