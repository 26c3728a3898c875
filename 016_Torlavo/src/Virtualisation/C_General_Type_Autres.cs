/*
 * Pairs a reference code with a name for an entry of another type, and keeps one process-wide
 * static list of those entries in Liste_General_Type_Autres. Its getter creates the list lazily,
 * and General_Type_Autres_SansCreation reads it without creating it, so it can return null.
 */
using System.Collections.Generic;

namespace Torlavo.Virtualisation
{
    public class C_General_Type_Autres
    {
        private string _refPieces;
        private string _Nom;

        // Constructeurs
        public C_General_Type_Autres() { }
        public C_General_Type_Autres(string __refPieces, string __Nom) 
        {
            this.refPieces = __refPieces;
            this.Nom = __Nom;
        }
        public string refPieces
        {
            get { return _refPieces; }
            set { _refPieces = value; }
        }
        public string Nom
        {
            get { return _Nom; }
            set { _Nom = value; }
        }
    }

    public class Liste_General_Type_Autres
    {
        static List<C_General_Type_Autres> _General_Type_Autres;

        public Liste_General_Type_Autres()
        {
        }
        public static void Creer_Liste_General_Type_Autres()
        {
            // The default entry "00001" is added only when the backing field is null. If a list
            // has already been created or assigned, even an empty one, the call does nothing, so a
            // second call never duplicates the seed.
            if (_General_Type_Autres == null)
            {
                C_General_Type_Autres __C_General_Type_Autres = new C_General_Type_Autres("00001", "dataGridView_General_Type_Autres");
                General_Type_Autres.Add(__C_General_Type_Autres);
            }
        }

        public static List<C_General_Type_Autres> General_Type_Autres
        {
            get
            {
                if (_General_Type_Autres == null)
                {
                    _General_Type_Autres = new List<C_General_Type_Autres>();
                }
                return _General_Type_Autres;
            }
            set { _General_Type_Autres = value; }
        }
        public static List<C_General_Type_Autres> General_Type_Autres_SansCreation
        {
            get
            {
                return _General_Type_Autres;
            }
            set { _General_Type_Autres = value; }
        }
    
    }
}
