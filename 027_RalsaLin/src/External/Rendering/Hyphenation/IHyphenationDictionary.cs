// Written from its callers in this library (no copy of it stands in the sources).
using System;
using System.Collections.Generic;

namespace External.Rendering.Hyphenation
{
    internal interface IHyphenationDictionary
    {
        void Hyphenate(string word, List<int> hyphenationIndexes);
    }
}
