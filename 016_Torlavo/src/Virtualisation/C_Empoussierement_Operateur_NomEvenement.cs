/*
 * Holds one row of the operator event-name table as two strings;
 * Liste_Empoussierement_Operateur_NomEvenement fills one per database row from the ref_parties and
 * NomParties columns.
 */
namespace Torlavo.Virtualisation
{
    using System.Drawing.Drawing2D;
    using System.Drawing.Printing;

    public class C_Empoussierement_Operateur_NomEvenement {
        private string _ref_parties;
        private string _NomParties;
        public string ref_parties { get { return _ref_parties; } set { _ref_parties = value; } }
public string NomParties { get { return _NomParties; } set { _NomParties = value; } }
    }
}
