/*
 * Holds a room code in refPieces and its display name in Nom, as filled by
 * Liste_Gaz_commentaires_choix.
 */
namespace Torlavo.Virtualisation
{
    public class C_Gaz_commentaires_choix
    {
        string _refPieces;
        string _Nom;

        public string refPieces { get => _refPieces; set => _refPieces = value; }
        public string Nom { get => _Nom; set => _Nom = value; }

        public C_Gaz_commentaires_choix()
        {

        }

        /// <summary>
        /// Assigns both arguments as given, without checks.
        /// </summary>
        public C_Gaz_commentaires_choix(string __refPieces, string __Nom)
        {
            refPieces = __refPieces;
            Nom = __Nom;

        }


    }
}
