/*
 * Supplies fixed text labels, grouped into nested classes that each act as a string-valued
 * enumeration of one set of choices. Other code reads a field to get the exact text to store, show
 * or compare. The fields are static but not const, so each value is read at run time from a single
 * process-wide slot. Matching is by plain string, so case, accents, spaces and underscores all
 * count.
 */
using Torlavo.mDPEImp;


namespace Torlavo.mDPEImp
{
    /// <summary>
    /// Only a container: it has no members of its own, and every nested class is reached through
    /// it, as in C_DPE_Enum_Perso.enum_type_habitation_id._1_maison.
    /// </summary>
    public class C_DPE_Enum_Perso
    {
        /// <summary>
        /// Dwelling types carry a zero-padded prefix from 01 to 08, so an ordinal sort of the
        /// values follows their numeric order.
        /// </summary>
        public class enum_type_habitation_id
        {
            public static string _1_maison = "01_Maison";
            public static string _2_appartement= "02_Appartement";
            public static string _3_immeuble= "03_Immeuble";
            public static string _4_Bureau= "04_Bureau";
            public static string _5_Occupation_continue= "05_Occupation_continue";
            public static string _6_Autres= "06_Autres";
            public static string _7_Centres_Commerciaux= "07_Centres_Commerciaux";
            public static string _8_Copropriété= "08_Copropriété";
        }
        /// <summary>
        /// This list has its own numbering, so the same word can carry a different prefix than in
        /// enum_type_habitation_id. For example, "02_Bureau" here never equals "04_Bureau" there.
        /// _1_Habitation holds "01_Maison", the same text as enum_type_habitation_id._1_maison, so
        /// those two compare equal.
        /// </summary>
        public class enum_type_habitation_usage_id
        {
            public static string _1_Habitation = "01_Maison";
            public static string _2_Bureau = "02_Bureau";
            public static string _3_Occupation_continue = "03_Occupation_continue";
            public static string _4_Autres = "04_Autres";
            public static string _5_Centres_Commerciaux = "05_Centres_Commerciaux";
            public static string _6_AutresNeuf = "06_AutresNeuf";
            public static string _7_Copropriété = "07_Copropriété";
        }
        /// <summary>
        /// Each value repeats its field name exactly, including the accents and spellings, so any
        /// text compared against these values must match them character for character.
        /// </summary>
        public class enum_rendement_distribution_ecs_id
        {
            public static string _1_production_volume_habitable_travserant_pièces_alimentées_contiguës = "01_production_volume_habitable_travserant_pièces_alimentées_contiguës";
            public static string _2_production_volume_habitable_travserant_des_pièces_alimentées_non_contiguës = "02_production_volume_habitable_travserant_des_pièces_alimentées_non_contiguës";
            public static string _3_productio_hors_volume_habitable= "03_productio_hors_volume_habitable";
            public static string _4_Réseau_collectif_non_isolé_majorité_des_logements_avec_pièces_alimentées_contiguës= "04_Réseau_collectif_non_isolé_majorité_des_logements_avec_pièces_alimentées_contiguës";
            public static string _5_Réseau_collectif_non_isolé_majorité_des_logements_avec_pièces_alimentées_non_contiguës= "05_Réseau_collectif_non_isolé_majorité_des_logements_avec_pièces_alimentées_non_contiguës";
            public static string _6_Réseau_collectif_isolé_bouclé_majorité_des_logements_avec_pièces_alimentées_contiguës= "06_Réseau_collectif_isolé_bouclé_majorité_des_logements_avec_pièces_alimentées_contiguës";
            public static string _7_Réseau_collectif_isolé_bouclé_majorité_des_logements_avec_pièces_alimentées_non_contiguës= "07_Réseau_collectif_isolé_bouclé_majorité_des_logements_avec_pièces_alimentées_non_contiguës";
            public static string _8_Réseau_collectif_isolé_avec_traçage_ou_isole_non_boucle= "08_Réseau_collectif_isolé_avec_traçage_ou_isole_non_boucle";
        }

        /// <summary>
        /// The no-mask case uses prefix 00, so it sorts ahead of the five mask cases, 01 to 05.
        /// </summary>
        public class enum_type_masque_proche_id
        {
            public static string _0_Absence_masque_proche = "00_Absence_masque_proche";
            public static string _1_Baie_en_fond_balcon= "01_Baie_en_fond_balcon";
            public static string _2_Baie_en_fond_flan_loggia= "02_Baie_en_fond_flan_loggia";
            public static string _3_Baie_sous_balcon_ou_auvent = "03_Baie_sous_balcon_ou_auvent";
            public static string _4_Baie_masquée_par_paroi_latérale = "04_Baie_masquée_par_paroi_latérale";
            public static string _5_Baie_masquée_par_paroi_latérale_au_Sud = "05_Baie_masquée_par_paroi_latérale_au_Sud";
        }
        /// <summary>
        /// These values separate the number with a space rather than an underscore and contain
        /// characters such as '(', '&lt;', '/', '²' and an apostrophe. Splitting on '_' therefore
        /// does not isolate the number, though the first two characters still hold it.
        /// </summary>
        public class enum_avantages_confort_ete_id
        {
            public static string _1_Toiture_Isolee = "01 Toiture Isolée(itr>15)";
            public static string _2_Fenetre_avec_volets = "02 Fenêtre avec volets";
            public static string _3_Inertie_logement = "03 Inertie<30cm/Alourdissement>20kg/m²";
            public static string _4_Logement_traversant = "04 Logement traversant";
            public static string _5_Braseurs_d_aire_fixes = "05 Brasseurs d'air fixes";
        }


        /// <summary>
        /// Only the four cardinal directions are listed, prefixed 00 to 03.
        /// </summary>
        public class enum_orientation_fenetre_torlavo
        {
            public static string _0_Nord= "00_Nord";
            public static string _1_Sud= "01_Sud";
            public static string _2_Est= "02_Est";
            public static string _3_Ouest= "03_Ouest";
        }
        /// <summary>
        /// Three ceiling configurations, prefixed 00 to 02, with the spelling of the value kept as
        /// written.
        /// </summary>
        public class enum_type_plafond_config_torlavo
        {
            public static string _0_Terasse= "00_Terasse";
            public static string _1_Comble_Amenagees= "01_Comble_Amenagees";
            public static string _2_Comble_Perdu= "02_Comble_Perdu";
        }
        /// <summary>
        /// The field name carries 13, but the value has no number prefix. It also does not equal
        /// CSTB_id_Installations._3_Installation_Avec_Appoint_Bois, whose text has spaces and an
        /// "Installation" prefix.
        /// </summary>
        public class CSTB_id_Installations_Hybride 
        {
            public static string _13_Installation_Simple = "Avec_Appoint_Bois";
        }
        /// <summary>
        /// These eleven values carry no number prefix, so the number exists only in the field name.
        /// Most use spaces, but _2 mixes spaces and underscores, so its text must be matched
        /// exactly as written.
        /// </summary>
        public class CSTB_id_Installations
        {
            public static string _1_Installation_Simple = "Installation Simple";
            public static string _2_Installation_Simple_et_Solaire = "Installation Simple_et_Solaire";
            public static string _3_Installation_Avec_Appoint_Bois = "Installation Avec Appoint Bois";
            public static string _4_Installation_Poel_Appoint_SDB = "Installation Poel Appoint SDB";
            public static string _5_Installation_Avec_Appoint_Bois_et_appoint_SDB = "Installation Avec Appoint Bois et appoint SDB";
            public static string _6_Installation_Bois_avec_Releve_Chaudiere_ou_PAC = "Installation Bois avec Releve Chaudiere ou PAC";
            public static string _7_Installation_Avec_Appoint_Bois_et_Solaire = "Installation Avec Appoint Bois et Solaire";
            public static string _8_Installation_PAC_Releve_Chaudiere = "Installation PAC Releve Chaudiere";
            public static string _9_Installation_PAC_Releve_Chaudiere_Avec_Appoint_Bois = "Installation PAC Releve Chaudiere Avec Appoint Bois";
            public static string _10_Installation_Base_et_Appoint = "Installation Base et Appoint";
            public static string _11_Installation_Bi_jonction = "Installation Bi-jonction";
        }
    }
}
