/*
 * Keeps one shared Word automation object in a static field and gives it to callers.
 * CreateWordInstance creates it through COM late binding on first use, or when a fresh instance is
 * asked for. KillWord quits it without saving and clears the field, so the next CreateWordInstance
 * call starts a new Word.
 */
using Microsoft.Office.Interop.Word;
using System.Collections.Generic;
using System.Runtime.CompilerServices;
using System.Windows.Forms;

namespace Torlavo.lib.WordOOO
{
    public class ClassMsWord
    {
        private static Form _parentForm = null;
        /// <summary>
        /// Typed as object and cast back to the interop Application on each use; it is null before
        /// the first CreateWordInstance call and again after KillWord.
        /// </summary>
        internal static object _wordApp = null;

        public ClassMsWord()
        {
        }

        static ClassMsWord()
        {
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static void Init(Form form)
        {
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        private static void ReleaseComObjects(List<object> objList)
        {
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        public static Microsoft.Office.Interop.Word.Application CreateWordInstance(bool reuseExisting = true)
        {
            // Passing false replaces the stored reference with a new instance, so later KillWord
            // calls reach only the newest one.
            if (!reuseExisting || _wordApp == null)
                _wordApp = Microsoft.VisualBasic.Interaction.CreateObject("Word.Application");
            return (Microsoft.Office.Interop.Word.Application)_wordApp;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        public static void KillWord()
        {
            // When no instance is held it returns at once, so a second call in a row does nothing.
            if (_wordApp == null) return;
            ((Microsoft.Office.Interop.Word.Application)_wordApp).Quit(false);
            // Clearing the field makes the next CreateWordInstance build a new instance even when
            // reuseExisting is true.
            _wordApp = null;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static void OpenFile(string file)
        {
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static void OpenFile(string file, bool hide)
        {
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static void OpenFile(string file, bool hide, bool readOnly)
        {
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        private static void OpenFileInternal(string f, bool hide = false, bool r = false)
        {
        }
    }
}
