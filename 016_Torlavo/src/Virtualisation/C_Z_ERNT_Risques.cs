/*
 * Holds a record of six strings plus a sort key, with a static helper that reorders a list by that
 * key and a copy constructor that duplicates a record.
 */
using System.Collections.Generic;
using System.Linq;
using MySql.Data.MySqlClient;
using Torlavo.CommonTorlavo;

namespace Torlavo.Virtualisation
{
    /// <summary>
    /// Classe Z_ERNT_Risques
    /// </summary>
    public class C_Z_ERNT_Risques
    {

        string _id_classement_champs;
        public string id_classement_champs { get => _id_classement_champs; set => _id_classement_champs = value; }

        /// <summary>
        /// Builds a new sorted list and assigns it to the caller's variable through ref, so the
        /// list object passed in keeps its original order; orderby is stable and places null keys
        /// first.
        /// </summary>
        public static void Trier_id_classement_champs(ref List<C_Z_ERNT_Risques> _liste)
        {
            IOrderedEnumerable<C_Z_ERNT_Risques> tempListeTrie = from ct in _liste orderby ct.id_classement_champs select ct;
            _liste = tempListeTrie.ToList<C_Z_ERNT_Risques>();
        }
        
        string _ClefComposant, _Titre, _PPR, _Etat_PPR, _Immeuble_concerne,_TVX;
        

        public C_Z_ERNT_Risques() {

        }
        /// <summary>
        /// Copies the six data fields but not id_classement_champs, so the copy's sort key is null.
        /// </summary>
        public C_Z_ERNT_Risques(C_Z_ERNT_Risques _composant)
        {
            ClefComposant=_composant.ClefComposant;
            Titre=_composant.Titre;
            PPR=_composant.PPR;
            Etat_PPR=_composant.Etat_PPR;
            Immeuble_concerne=_composant.Immeuble_concerne;
            TVX=_composant.TVX;
        }

        public string ClefComposant { get => _ClefComposant; set => _ClefComposant = value; }
        public string Titre { get => _Titre; set => _Titre = value; }
        public string PPR { get => _PPR; set => _PPR = value; }
        public string Etat_PPR { get => _Etat_PPR; set => _Etat_PPR = value; }
        public string Immeuble_concerne { get => _Immeuble_concerne; set => _Immeuble_concerne = value; }
        public string TVX { get => _TVX; set => _TVX = value; }
    }
}
