/*
 * Loads the operator event names from the internal database into a shared list the first time
 * either property is read. Rows come in the order the query asks for, by NomParties, and each
 * column value passes through C_Fonction.Nettoyer_chaine.
 */
namespace Torlavo.Virtualisation
{
    using System.Collections.Generic;
    using System.Data;
    using Torlavo.Controles;
    using System.Drawing.Drawing2D;
    using System.Drawing.Printing;

    public class Liste_Empoussierement_Operateur_NomEvenement {
        private static List<C_Empoussierement_Operateur_NomEvenement> _Empoussierement_Operateur_NomEvenement;

        public static void Creer_Liste_Empoussierement_Operateur_NomEvenement()
        {   
            // The list is created before the query runs, so a failed or empty query leaves an
            // empty list rather than null, and later reads do not query again.
            _Empoussierement_Operateur_NomEvenement = new List<C_Empoussierement_Operateur_NomEvenement>();
            DataTable table1 = new DataTable();
            // Rows are added only when bd_Recordset returns non-null and the table has at least
            // one row; a DBNull column becomes an empty string through ToString before it is
            // cleaned.
            if ((C_Global.connexion_Interne.bd_Recordset(ref table1, "SELECT * FROM " + C_Global.Base_de_donnee_Nom_interne + ".interfaces_empoussierement_operateur_nomevenement ORDER BY NomParties") != null) && (table1.Rows.Count > 0))
            {
                foreach (DataRow row1 in table1.Rows)
                {
                    C_Empoussierement_Operateur_NomEvenement item = new C_Empoussierement_Operateur_NomEvenement();
                    item.ref_parties = C_Fonction.Nettoyer_chaine(row1["ref_parties"].ToString());
                    item.NomParties = C_Fonction.Nettoyer_chaine(row1["NomParties"].ToString());
                    _Empoussierement_Operateur_NomEvenement.Add(item);
                }
            }
        }

        public static List<C_Empoussierement_Operateur_NomEvenement> Empoussierement_Operateur_NomEvenement
        {
            get
            {
                if (_Empoussierement_Operateur_NomEvenement == null)
                    Creer_Liste_Empoussierement_Operateur_NomEvenement();
                return _Empoussierement_Operateur_NomEvenement;
            }
            set {
                // Assigning null makes the next read rebuild the list from the database.
                _Empoussierement_Operateur_NomEvenement = value;
            }
        }

        public static List<C_Empoussierement_Operateur_NomEvenement> Empoussierement_Operateur_NomEvenement_SansCreation
        {
            get {
                // This getter also builds the list when it is null, so both properties return the
                // same list instance.
                if (_Empoussierement_Operateur_NomEvenement == null)
                    Creer_Liste_Empoussierement_Operateur_NomEvenement();
    return _Empoussierement_Operateur_NomEvenement;
            }
            set {
                _Empoussierement_Operateur_NomEvenement = value;
            }
        }
    }
}
