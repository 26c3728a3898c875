using System;
using System.Collections.Generic;

namespace External.Rendering.Hyphenation
{
    internal interface IHyphenationDictionary
    {
        void Hyphenate(string word, List<int> hyphenationIndexes);
    }
}
