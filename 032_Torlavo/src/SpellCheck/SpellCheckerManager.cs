/*
 * Answers two questions about a word through one shared instance: is it spelled correctly, and
 * what are its replacement suggestions. A word counts as correct when it is in the ignored set, in
 * the added set, or accepted by the NHunspell engine. IsValid and Suggestions make their checks
 * and engine calls inside a lock on _hunspellLock. Add puts a word into both the added set and the
 * engine.
 */
using System;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using Serilog;
using Application = System.Windows.Application;
using Brushes = System.Windows.Media.Brushes;
using Clipboard = System.Windows.Clipboard;
using DataFormats = System.Windows.Forms.DataFormats;
using MessageBox = System.Windows.MessageBox;


namespace Torlavo.SpellCheck
{
    internal class SpellCheckerManager
    {
        readonly NHunspell.Hunspell hunspellEngine;
        /// <summary>
        /// Held while IsValid reads the word sets and the engine, and while Suggestions calls the
        /// engine.
        /// </summary>
        readonly object _hunspellLock;
        /// <summary>
        /// EnsureCustomDictionaryNoLock compares this with the custom dictionary file's last write
        /// time to decide whether to reload.
        /// </summary>
        DateTime lastCustomDictionaryLoad;
        /// <summary>
        /// Add calls SaveCustomDictionary after each addition; Ignore only changes the in-memory
        /// set.
        /// </summary>
        HashSet<string> ignoredWords, addedWords;

        static SpellCheckerManager instance = new SpellCheckerManager();
        public static SpellCheckerManager Instance
        {
            get
            {
                return instance;
            }
        }


        private SpellCheckerManager()
        {
        }

        string CustomDictionaryFullName { get { return GetFullName(Properties.Settings.Default.CustomDictionaryFileName); } }

        public void LoadCustomDictionary()
        {
        }

        public void SaveCustomDictionary()
        {
        }

        void LoadCustomDictionaryNoLock()
        {
        }

        void SaveCustomDictionaryNoLock()
        {
        }

        /// <summary>
        /// Returns the inverse of hiddenWord, which is set to true only for a misspelling. The
        /// custom sets are checked first, so the engine is never asked about a word in either one;
        /// for example, an ignored word unknown to Hunspell returns true.
        /// </summary>
        public bool IsValid(string word)
        {
            Log.Information("[SpellCheckerManager.IsValid] Debut");
            bool hiddenWord;
            
            lock (_hunspellLock)
            {
                // Si le mot est déjà dans la liste personnalisée
                if (IsIgnored(word) || IsAdded(word))
                {
                    Log.Information("[SpellCheckerManager.IsValid] Si le mot est dans la liste model personnalisée");

                    hiddenWord = false;
                }
                else
                {
                    Log.Information("[SpellCheckerManager.IsValid] Si le mot n'est pas dans le model personnalisee");

                    // Si le mot est accepté par hunspell (pas besoin de l'ajouter)
                    if (hunspellEngine.Spell(word))
                    {
                        Log.Information("[SpellCheckerManager.IsValid] Sinon Si le mot est accepté par Hunspell");

                        hiddenWord = false;
                    }
                    // Sinon = faute d'orthographe
                    else
                    {
                        hiddenWord = true;
                    }
                }
            }

            Log.Information("[SpellCheckerManager.IsValid] Fin");

            return !hiddenWord;
        }

        /// <summary>
        /// The Distinct wrapper is lazy, so duplicates are removed only when the caller enumerates
        /// the result, after the lock is released.
        /// </summary>
        public IEnumerable<string> Suggestions(string word)
        {
            Log.Information("[SpellCheckerManager.Suggestions] Debut fonction");

            IEnumerable<string> iEnum = null;

            lock (_hunspellLock)
            {
                // Récupère les suggestions

                iEnum = hunspellEngine.Suggest(word);

                // delete duplicates
                iEnum = iEnum.Distinct();
            }

            Log.Information("[SpellCheckerManager.Suggestions] Fin fonction");

            return iEnum;
        }

        public void Ignore(string word)
        {
            ignoredWords.Add(word);
        }

        /// <summary>
        /// Adding to the engine as well makes later Spell calls accept the word directly; the
        /// change is then handed to SaveCustomDictionary.
        /// </summary>
        public void Add(string word)
        {
            addedWords.Add(word);
            hunspellEngine.Add(word);

            SaveCustomDictionary();
        }

        #region static

        static string GetFullName(string dictionaryFileName)
        {
            // For example, a setting of custom.dic gives <current
            // directory>\Dictionnaires\custom.dic.
            return Path.Combine(HelperFichier.GetCurrentDirectory(), "Dictionnaires", dictionaryFileName);
        }

        #endregion

        /// <summary>
        /// Reloads only when the file was written after the last load. A default DateTime.MinValue
        /// load time is earlier than any LastWriteTime, even the fixed value FileInfo reports for a
        /// missing file, so the first call reloads.
        /// </summary>
        void EnsureCustomDictionaryNoLock()
        {
            var fileInfo = new FileInfo(CustomDictionaryFullName);
            if (lastCustomDictionaryLoad < fileInfo.LastWriteTime)
            {
                addedWords.Clear();
                addedWords.ToList().ForEach((x) => hunspellEngine.Add(x));
                LoadCustomDictionaryNoLock();
            }
        }

        /// <summary>
        /// Logs which way the membership test went, then returns the same Contains result;
        /// IsIgnored does the same for ignoredWords.
        /// </summary>
        bool IsAdded(string word)
        {
            Log.Information("[SpellCheckerManager.IsAdded] word= "+ word);
            if(addedWords.Contains(word))
            {
                Log.Information("[SpellCheckerManager.IsAdded] if CONTAINS return TRUE");
            }
            else
            {
                Log.Information("[SpellCheckerManager.IsAdded] else CONTAINS return FALSE");
            }

            return addedWords.Contains(word);
        }

        bool IsIgnored(string word)
        {
            Log.Information("[SpellCheckerManager.IsIgnored] word= " + word);
            if (ignoredWords.Contains(word))
            {
                Log.Information("[SpellCheckerManager.IsIgnored] if CONTAINS return TRUE");
            }
            else
            {
                Log.Information("[SpellCheckerManager.IsIgnored] else CONTAINS return FALSE");
            }


            return ignoredWords.Contains(word);
        }


    }
}
