/*
 * Checks French words with a Hunspell engine plus a custom word list kept in a text file next to
 * the dictionaries. One shared instance loads both when the class is first used. Each public call
 * takes a single lock and first reloads the custom file if it was written after the last load, so
 * edits from elsewhere are picked up. Ignore and Add rewrite the whole file after each new word.
 */
using static Torlavo.Fonction_Communes.Mdp_Environnement_Logiciel;
using NHunspell;
using System;
using System.Collections.Generic;
using System.IO;
using System.Linq;

namespace Torlavo.SpellCheck
{
    public class SpellCheckerManager
    {
        private const string FILENAME_AFF = "fr_FR.aff";
        private const string FILENAME_DIC = "fr_FR.dic";
        private const string FILENAME_CUSTOM = "custom.txt";
        private const string DIRNAME_DICTIONARIES = "Dictionnaires";
        /// <summary>
        /// Lines starting with this marker are ignored words. The marker is stripped on load and
        /// put back on save.
        /// </summary>
        private const string IGNORE_WORD_PREFIX = "*";
        /// <summary>
        /// Guards the engine, both word sets and the load time. The NoLock methods assume the
        /// caller already holds it.
        /// </summary>
        private readonly object _hunspellLock = new object();

        private SpellCheckerManager()
        {
            hunspellEngine = new Hunspell(GetFullName(FILENAME_AFF), GetFullName(FILENAME_DIC));
            LoadCustomDictionaryNoLock();
        }
        private Hunspell hunspellEngine { get; }
        public static SpellCheckerManager Instance { get; } = new SpellCheckerManager();
        private string CustomDictionaryFullName { get => GetFullName(FILENAME_CUSTOM); }
        private DateTime lastCustomDictionaryLoad { get; set; }
        private HashSet<string> ignoredWords { get; set; }
        private HashSet<string> addedWords { get; set; }
        public void LoadCustomDictionary()
        {
            lock (_hunspellLock)
            {
                LoadCustomDictionaryNoLock();
            }
        }

        public void SaveCustomDictionary()
        {
            lock (_hunspellLock)
            {
                SaveCustomDictionaryNoLock();
            }
        }

        private void LoadCustomDictionaryNoLock()
        {
            // Blank lines are dropped and the rest are grouped by the marker. For example, the
            // lines "Lyon" and "*abc" give addedWords {"Lyon"} and ignoredWords {"abc"}. With no
            // file, both sets start empty.
            ILookup<bool, string> customDictionary = (File.Exists(CustomDictionaryFullName)
               ? File.ReadAllLines(CustomDictionaryFullName).Where(l => !string.IsNullOrWhiteSpace(l))
               : Enumerable.Empty<string>()).ToLookup(p => p.StartsWith(IGNORE_WORD_PREFIX));
            // Saves made by this class leave the file newer than this stamp, so the next call
            // reloads it.
            lastCustomDictionaryLoad = DateTime.Now;
            // The comparison is ordinal, so case and accents must match exactly: "paris" is not
            // covered by "Paris".
            ignoredWords = new HashSet<string>(customDictionary[true].Select(l => l.Substring(1)), StringComparer.Ordinal);
            addedWords = new HashSet<string>(customDictionary[false], StringComparer.Ordinal);
            foreach (string s in addedWords)
            {
                hunspellEngine.Add(s);
            }
        }

        private void SaveCustomDictionaryNoLock()
        {
            // Writes added words first, then ignored words with the marker.
            File.WriteAllLines(CustomDictionaryFullName, addedWords.Concat(ignoredWords.Select(m => IGNORE_WORD_PREFIX + m)));
        }

        public bool IsValid(string word)
        {
            bool result;
            lock (_hunspellLock)
            {
                EnsureCustomDictionaryNoLock();
                // A null or blank word counts as valid. The custom sets are checked before the
                // engine is asked.
                result = string.IsNullOrWhiteSpace(word)
                      || IsIgnored(word)
                      || IsAdded(word)
                      || hunspellEngine.Spell(word);
            }
            return result;
        }

        public IEnumerable<string> Suggestions(string word)
        {
            IEnumerable<string> result;
            lock (_hunspellLock)
            {
                EnsureCustomDictionaryNoLock();
                result = string.IsNullOrWhiteSpace(word)
                    ? Enumerable.Empty<string>()
                    : hunspellEngine.Suggest(word).ToList();
            }
            return result;
        }

        public void Ignore(string word)
        {
            lock (_hunspellLock)
            {
                EnsureCustomDictionaryNoLock();
                // Blank or already ignored words change nothing and do not rewrite the file.
                if (!string.IsNullOrWhiteSpace(word) && !IsIgnored(word))
                {
                    ignoredWords.Add(word);
                    SaveCustomDictionaryNoLock();
                }
            }
        }

        public void Add(string word)
        {
            lock (_hunspellLock)
            {
                EnsureCustomDictionaryNoLock();
                if (!string.IsNullOrWhiteSpace(word) && !IsAdded(word))
                {
                    addedWords.Add(word);
                    // The word also goes into the engine, so Spell and Suggest know it without a
                    // reload.
                    hunspellEngine.Add(word);
                    SaveCustomDictionaryNoLock();
                }
            }
        }
        private static string GetFullName(string dictionaryFileName)
        {
            return Path.Combine(Torlavo.Fonction_Communes.Mdp_Environnement_Logiciel.Ref_Variables_programme.Repertoire_base_Clients, DIRNAME_DICTIONARIES, dictionaryFileName);
        }
        private void EnsureCustomDictionaryNoLock()
        {
            // For a missing file, GetLastWriteTime returns a fixed very old time, so no reload
            // happens.
            if (File.GetLastWriteTime(CustomDictionaryFullName) > lastCustomDictionaryLoad)
            {
                LoadCustomDictionaryNoLock();
            }
        }

        private bool IsAdded(string word)
        {
            return addedWords.Contains(word);
        }
        private bool IsIgnored(string word)
        {
            return ignoredWords.Contains(word);
        }
    }
}
