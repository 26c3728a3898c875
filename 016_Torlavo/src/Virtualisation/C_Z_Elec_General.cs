using System.Data.Common;
using MySql.Data.MySqlClient;
using System.Data.SQLite;
using Newtonsoft.Json;
using Torlavo.Donnees;
using Torlavo.Virtualisation;
namespace Torlavo.Virtualisation
{
    /// <summary>
    /// General findings of an electrical-installation inspection. Every measurement, including the
    /// earth, LEP, CPP and P2T resistances and sections and the HC/HP meter indexes, is held as a
    /// string. Units, decimal separators and ranges are therefore not checked here, and any parsing
    /// has to handle empty or null text.
    /// </summary>
    public class C_Z_Elec_General
    {
        // champs
        private string _Text_commentaire_a_imprimer_libre;
        /// <summary>
        /// Several properties below hold printable comment text from different forms (frm_elec and
        /// frm_Terrain_Electricite, variants E1 and E3). They are separate values, so writing one
        /// never updates the others.
        /// </summary>
        private string _v_frm_Terrain_Electricite_text_E1_commentaire_a_imprime;
        private string _Terre_resistance;
        private string _Install_elec;
        private string _Annee_Construction;
        private string _Num_compteur;
        private string _Distributeur;
        private string _Diff_sensibilitee;
        private string _Type_batiment;
        private string _Type_Installation;
        /// <summary>
        /// Index_HC and Index_HP are two separate meter indexes. Nothing here ties them to
        /// Num_compteur or checks one against the other.
        /// </summary>
        private string _Index_HC;
        private string _Index_HP;
        private string _Localisation_Compteur;
        private string _Annee_Installation;
        private string _LEP_resistance;
        private string _CPP_resistance;
        private string _Resume_Constatations;
        private string _Constations_libres;
        /// <summary>
        /// Sauvegarder_check is a string and not a bool, so any text value is accepted.
        /// </summary>
        private string _Sauvegarder_check;
        private string _Doc_Remis;
        private string _fonctionnement_global;
        private string _Doc_Reco;
        private string _nouvelle_norme;
        private string _frm_elec_Text3;
        private string _v_frm_elec_Text_commentaire_a_imprimer;
        private string _v_frm_elec_text_E3_commentaire_a_imprime;
        private string _frm_Terrain_Electricite_Text3;
        private string _v_frm_Terrain_Electricite_Text_commentaire_a_imprimer;
        private string _v_frm_Terrain_Electricite_text_E3_commentaire_a_imprime;
        /// <summary>
        /// The P2T values are independent strings. The declaration order here differs from the
        /// property order, which does not affect behaviour.
        /// </summary>
        private string _P2T_Localisation;
        private string _P2T_Resistance;
        private string _P2T_SectionEquipotentiel;
        private string _P2T_SectionPrincipal;
        private string _P2T_SectionIndividuel;
        private string _P2T_SectionTerre;

        // nom de la table
        public static string Table_Z_Elec_General = C_Virtualisation.T("Z_Elec_General");

        // constructeur
        public C_Z_Elec_General()
        {
        }

        /// <summary>
        /// champ Text_commentaire_a_imprimer_libre
        /// </summary>
        public string Text_commentaire_a_imprimer_libre { get; set; }

        /// <summary>
        /// champ v_frm_Terrain_Electricite_text_E1_commentaire_a_imprime
        /// </summary>
        public string v_frm_Terrain_Electricite_text_E1_commentaire_a_imprime { get; set; }

        /// <summary>
        /// champ Terre_resistance
        /// </summary>
        public string Terre_resistance { get; set; }

        /// <summary>
        /// champ Install_elec
        /// </summary>
        public string Install_elec { get; set; }

        /// <summary>
        /// champ Annee_Construction
        /// </summary>
        public string Annee_Construction { get; set; }

        /// <summary>
        /// champ Num_compteur
        /// </summary>
        public string Num_compteur { get; set; }

        /// <summary>
        /// champ Distributeur
        /// </summary>
        public string Distributeur { get; set; }

        /// <summary>
        /// champ Diff_sensibilitee
        /// </summary>
        public string Diff_sensibilitee { get; set; }

        /// <summary>
        /// champ Type_batiment
        /// </summary>
        public string Type_batiment { get; set; }

        /// <summary>
        /// champ Type_Installation
        /// </summary>
        public string Type_Installation { get; set; }

        /// <summary>
        /// champ Localisation_Compteur
        /// </summary>
        public string Localisation_Compteur { get; set; }

        /// <summary>
        /// champ Index_HC
        /// </summary>
        public string Index_HC { get; set; }

        /// <summary>
        /// champ Index_HP
        /// </summary>
        public string Index_HP { get; set; }

        /// <summary>
        /// champ Annee_Installation
        /// </summary>
        public string Annee_Installation { get; set; }

        /// <summary>
        /// champ LEP_resistance
        /// </summary>
        public string LEP_resistance { get; set; }

        /// <summary>
        /// champ CPP_resistance
        /// </summary>
        public string CPP_resistance { get; set; }

        /// <summary>
        /// champ Resume_Constatations
        /// </summary>
        public string Resume_Constatations { get; set; }

        /// <summary>
        /// champ Constations_libres
        /// </summary>
        public string Constations_libres { get; set; }

        /// <summary>
        /// champ Sauvegarder_check
        /// </summary>
        public string Sauvegarder_check { get; set; }

        /// <summary>
        /// champ Doc_Remis
        /// </summary>
        public string Doc_Remis { get; set; }

        /// <summary>
        /// champ fonctionnement_global
        /// </summary>
        public string fonctionnement_global { get; set; }

        /// <summary>
        /// champ Doc_Reco
        /// </summary>
        public string Doc_Reco { get; set; }

        /// <summary>
        /// champ nouvelle_norme
        /// </summary>
        public string nouvelle_norme { get; set; }

        /// <summary>
        /// champ frm_elec_Text3
        /// </summary>
        public string frm_elec_Text3 { get; set; }

        /// <summary>
        /// champ v_frm_elec_Text_commentaire_a_imprimer
        /// </summary>
        public string v_frm_elec_Text_commentaire_a_imprimer { get; set; }

        /// <summary>
        /// champ v_frm_elec_text_E3_commentaire_a_imprime
        /// </summary>
        public string v_frm_elec_text_E3_commentaire_a_imprime { get; set; }

        /// <summary>
        /// champ frm_Terrain_Electricite_Text3
        /// </summary>
        public string frm_Terrain_Electricite_Text3 { get; set; }

        /// <summary>
        /// champ v_frm_Terrain_Electricite_Text_commentaire_a_imprimer
        /// </summary>
        public string v_frm_Terrain_Electricite_Text_commentaire_a_imprimer { get; set; }

        /// <summary>
        /// champ v_frm_Terrain_Electricite_text_E3_commentaire_a_imprime
        /// </summary>
        public string v_frm_Terrain_Electricite_text_E3_commentaire_a_imprime { get; set; }

        /// <summary>
        /// champ P2T_Localisation
        /// </summary>
        public string P2T_Localisation { get; set; }

        /// <summary>
        /// champ P2T_Resistance
        /// </summary>
        public string P2T_Resistance { get; set; }

        /// <summary>
        /// champ P2T_SectionEquipotentiel
        /// </summary>
        public string P2T_SectionEquipotentiel { get; set; }

        /// <summary>
        /// champ P2T_SectionIndividuel
        /// </summary>
        public string P2T_SectionIndividuel { get; set; }

        /// <summary>
        /// champ P2T_SectionPrincipal
        /// </summary>
        public string P2T_SectionPrincipal { get; set; }

        /// <summary>
        /// champ P2T_SectionTerre
        /// </summary>
        public string P2T_SectionTerre { get; set; }
    }
}
