// Stand-in for NHunspell (not served): the Hunspell members that 023's SpellCheckerManager calls, handed on to
// WeCantSpell.Hunspell, which reads the same .aff/.dic dictionaries and checks and suggests in managed code.
using System;
using System.Collections.Generic;
using System.Linq;
using WeCantSpell.Hunspell;

namespace NHunspell
{
    public class Hunspell : IDisposable
    {
        private readonly WordList _words;

        public Hunspell(string affFile, string dictFile)
        {
            _words = WordList.CreateFromFiles(dictFile, affFile);
        }

        public bool Spell(string word) { return _words.Check(word); }

        public List<string> Suggest(string word) { return _words.Suggest(word).ToList(); }

        /// <summary>Adds a word to the dictionary in memory, for this instance only.</summary>
        public bool Add(string word) { return _words.Add(word); }

        public void Dispose() { }
    }
}
