using Torlavo.Controles;

using System.Windows.Forms;



namespace Torlavo.Fonction_Communes

{

    /// <summary>
    /// Sealed and static only; it holds the one key object the whole program shares.
    /// </summary>
    public sealed class C__Run_Module_fonction_communes

    {

        #region Code de la clef

        /// <summary>
        /// The key that the program sets at its start, and the accessors of its hidden texts.
        /// A class, so that VB imports it (Imports ...C__Run_Clef_TORLAVO_fonctions); the key
        /// stays null until something sets it.
        /// </summary>
        public static class C__Run_Clef_TORLAVO_fonctions
        {
            private static readonly C__Run_class_fonctions _Clef = new C__Run_class_fonctions();

            public static string Clef_TORLAVO
            {
                get { return _Clef.Clef_TORLAVO; }
                set { _Clef.Clef_TORLAVO = value; }
            }

            /// <summary>Hidden text n: not decoded here, so no text.</summary>
            public static string Clef_phrase_TORLAVO(int n) { return ""; }

            /// <summary>Hidden text n: not decoded here, so no text.</summary>
            public static string Clef_nmbre_TORLAVO(int n) { return ""; }

            /// <summary>The empty key, for the programs that run without one.</summary>
            public static string Clé_nulle() { return ""; }
        }



        /// <summary>
        /// Always returns true, whether a key has been set or not.
        /// </summary>
        public static bool C__Run_Clef_TORLAVO_fonctions_test()

        {

            return true;

        }

        /// <summary>
        /// Accessors of the program's hidden strings, by number (callers: 003's TalleFen Main). None is
        /// decoded here: each reads as an empty text.
        /// </summary>
        public static string Clef_phrase_TORLAVO(int numero) { return ""; }

        public static string Clef_nmbre_TORLAVO(int numero) { return ""; }



        #endregion



    }



    public class C__Run_class_fonctions

    {

        /// <summary>
        /// Null until set; nothing here checks its format.
        /// </summary>
        private string _Clef_TORLAVO;



        #region Code de la clef



        public string Clef_TORLAVO

        {

            get { return _Clef_TORLAVO; }

            set { _Clef_TORLAVO = value; }



        }



        #endregion





    }



}
