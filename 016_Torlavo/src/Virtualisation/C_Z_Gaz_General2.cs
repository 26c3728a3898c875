/*
 * Holds eight further text values as string properties over private backing fields, with no
 * constructor, validation or link to C_Z_Gaz_General, so instances start with every value null.
 */
namespace Torlavo.Virtualisation
{
    public class C_Z_Gaz_General2
    {

        private string _Tutulaire_num_enregistrement;
        public string Tutulaire_num_enregistrement { get => _Tutulaire_num_enregistrement; set => _Tutulaire_num_enregistrement = value; }

        private string _Tutulaire_index_compteur;
        public string Tutulaire_index_compteur { get => _Tutulaire_index_compteur; set => _Tutulaire_index_compteur = value; }

        private string _Tutulaire_date_dgi;
        public string Tutulaire_date_dgi { get => _Tutulaire_date_dgi; set => _Tutulaire_date_dgi = value; }

        private string _Reperage_norme;
        public string Reperage_norme { get => _Reperage_norme; set => _Reperage_norme = value; }

        /// <summary>
        /// Conclusion_ajout and Conclusion_ajout_txt are separate strings, so setting one does not
        /// fill or clear the other.
        /// </summary>
        private string _Conclusion_ajout;
        public string Conclusion_ajout { get => _Conclusion_ajout; set => _Conclusion_ajout = value; }

        private string _Conclusion_ajout_txt;
        public string Conclusion_ajout_txt { get => _Conclusion_ajout_txt; set => _Conclusion_ajout_txt = value; }

        /// <summary>
        /// v_frm_Gaz_Text6_0 and v_frm_Terrain_Gaz_Text6_0 are stored independently; assigning one
        /// leaves the other as it was.
        /// </summary>
        private string _v_frm_Gaz_Text6_0;
        public string v_frm_Gaz_Text6_0 { get => _v_frm_Gaz_Text6_0; set => _v_frm_Gaz_Text6_0 = value; }

        private string _v_frm_Terrain_Gaz_Text6_0;
        public string v_frm_Terrain_Gaz_Text6_0 { get => _v_frm_Terrain_Gaz_Text6_0; set => _v_frm_Terrain_Gaz_Text6_0 = value; }
    }
}
