/*
 * Base for hyphenation dictionaries: subclasses return hyphenation indexes for a word, and the
 * internal list-filling overload, which the explicit interface member forwards to, appends that
 * result by default.
 */
using System.Collections.Generic;
using System.Diagnostics.CodeAnalysis;
using RalsaLin.Document.Exceptions;
using RalsaLin.IO;

namespace RalsaLin.Document.Hyphenation
{
  public abstract class HyphenationDictionary : External.Rendering.Hyphenation.IHyphenationDictionary
  {
    public abstract IList<int> Hyphenate(string word);

    internal virtual void Hyphenate(string word, List<int> hyphenationIndexes) => hyphenationIndexes.AddRange(Hyphenate(word));

    void External.Rendering.Hyphenation.IHyphenationDictionary.Hyphenate(string word, List<int> hyphenationIndexes) => Hyphenate(word, hyphenationIndexes);
  }
}
