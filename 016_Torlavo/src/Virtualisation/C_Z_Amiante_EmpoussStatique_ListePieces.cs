/*
 * Holds one list entry as string properties over private fields, plus a constructor that copies
 * the values of another entry.
 */
namespace Torlavo.Virtualisation
{
    public class C_Z_Amiante_EmpoussStatique_ListePieces
    {


        private string _id_classement_champs;
        private string _ClefComposantPiece;
        private string _ClefComposantZone;
        private string _NomPiece;
        private string _Surface;
        private string _Longueur;
        private string _NbrPiece;
        private string _NomPompe;

        /// <summary>
        /// This is the only property the copy constructor leaves out, so a copied entry starts with
        /// id_classement_champs null.
        /// </summary>
        public string id_classement_champs { get => _id_classement_champs; set => _id_classement_champs = value; } 
        public C_Z_Amiante_EmpoussStatique_ListePieces() 
        {
        }

        /// <summary>
        /// Reads each property of element, so a null element throws NullReferenceException. Strings
        /// are immutable, so later sets on either object leave the other unchanged.
        /// </summary>
        public C_Z_Amiante_EmpoussStatique_ListePieces(C_Z_Amiante_EmpoussStatique_ListePieces element) 
        {
            this.ClefComposantPiece= element.ClefComposantPiece;
            this.ClefComposantZone= element.ClefComposantZone;
            this.NomPiece= element.NomPiece;
            this.Surface= element.Surface;
            this.Longueur= element.Longueur;
            this.NbrPiece= element.NbrPiece;
            this.NomPompe= element.NomPompe;

        }

        public string ClefComposantPiece { get => _ClefComposantPiece; set => _ClefComposantPiece = value; } 
        public string ClefComposantZone { get => _ClefComposantZone; set => _ClefComposantZone = value; } 
        public string NomPiece { get => _NomPiece; set => _NomPiece = value; } 
        /// <summary>
        /// Surface, Longueur and NbrPiece are kept as text with no parsing or checks, so any string
        /// is accepted, including empty or null.
        /// </summary>
        public string Surface { get => _Surface; set => _Surface = value; } 
        public string Longueur { get => _Longueur; set => _Longueur = value; } 
        public string NbrPiece { get => _NbrPiece; set => _NbrPiece = value; } 
        public string NomPompe { get => _NomPompe; set => _NomPompe = value; } 
    }
}
