/*
 * Holds the display texts of several coded lists (versions, DPE models, building uses, ERP
 * categories, and housing and tertiary application methods), each list as a nested class of public
 * static string fields. Every value starts with its list number and then a French label, and the
 * field name repeats that number as a leading underscore prefix. No methods are declared: the
 * fields are initialised once, when their nested class is first used, and callers read them by
 * qualified name, for example C_DPE_Enum.enum_modele_dpe_id._4_DPE_2006_tertiaire_et_ERP. Because
 * they are static fields and not const, they cannot be used as switch case labels or attribute
 * arguments.
 */
using Torlavo.UICommon;
using Newtonsoft.Json;
using Torlavo.UICommon.Exceptions;
using System.Windows.Forms;
using Torlavo.Ressources.Imp;
using System.Web.UI.WebControls;
using System.Net.NetworkInformation;
using System.Net.Sockets;
using System.Security.Cryptography;
using System.Security.AccessControl;
using System.Xml.Schema;
using Newtonsoft.Json.Linq;
using static Torlavo.ExportExcelCalc.WS_Excel;
using static Interop.Office.WS_Ouvrir_Ext;
using static Interop.Office.TorlavoOfficeLib;
using static Torlavo.UICommon.L_static_login;
using System.Xml.Linq;
using System.Web;

namespace Torlavo.mDPEImp
{
    public partial class C_DPE_Enum : C_DPE_Enum_Perso
    {
        /// <summary>
        /// Version numbers can have two levels. The field prefix turns each dot into an underscore,
        /// so _2_1_ holds "2.1. version…". Every value ends its number with a dot followed by a
        /// space.
        /// </summary>
        public class enum_version_id
        {
            public static string _1_version_du_1er_juillet_2021 = "1. version du 1er juillet 2021";
            public static string _1_1_version_corrective_du_1er_novembre = "1.1. version corrective du 1er novembre";
            /// <summary>
            /// The values keep their accents, such as "modèle" and "cohérence", so any exact string
            /// comparison must use the accented text as written here.
            /// </summary>
            public static string _2_version_avec_modele_complet_sans_controle_de_coherence = "2. version avec modèle complet sans controle de cohérence";
            public static string _2_1_version_de_fin_de_validation_incluant_les_controles_de_coherences = "2.1. version de fin de validation incluant les controles de cohérences";
            public static string _2_2_version_de_preparation_de_compatibilite_audit_dpe = "2.2. version de préparation de compatibilité audit DPE";
            public static string _2_3_version_corrective_de_janvier_2023 = "2.3. version corrective de janvier 2023";
            public static string _2_4_version_correspondant_a_l_arrete_des_seuils_pour_les_petites_surfaces = "2.4. version correspondant à l'arrêté des seuils pour les petites surfaces";
            public static string _2_5_version_correspondant_a_l_obligation_de_saisie_du_numero_fiscal_de_local = "2.5. version correspondant à l'obligation de saisie du numéro fiscal de local";
            /// <summary>
            /// This identifier contains the accented letter "é", which C# allows, so code that
            /// refers to it must spell it exactly that way, accent included.
            /// </summary>
            public static string _2_6_version_correspondant_au_changement_du_facteur_de_conversion_en_ep_de_l_électricite = "2.6. version correspondant au changement du facteur de conversion en EP de l'électricité";
        }
        /// <summary>
        /// Values number the models 1 to 4 as "n. label", with a space after the dot. The number
        /// matches the prefix of each field name.
        /// </summary>
        public class enum_modele_dpe_id
        {
            public static string _1_DPE_3CL_2021_methode_logement = "1. DPE 3CL 2021 méthode logement";
            public static string _2_DPE_NEUF_logement_RT2012 = "2. DPE NEUF logement RT2012";
            public static string _3_DPE_NEUF_logement_RE2020 = "3. DPE NEUF logement RE2020";

            /// <summary>
            /// The blank line sets this model apart from the three housing models above it, but its
            /// number still follows on in sequence as 4.
            /// </summary>
            public static string _4_DPE_2006_tertiaire_et_ERP = "4. DPE 2006 tertiaire et ERP";
        }
        /// <summary>
        /// There are 32 entries in the form "n.CODE: label", with no space after the dot. The code
        /// letters come between the dot and the colon, for example "4.N" for restaurants.
        /// </summary>
        public class enum_usage_fonctionnel_batiment_id
        {
            public static string _1_J_Structures_d_accueil_pour_personnes_agees_ou_personnes_handicapees = "1.J: Structures d'accueil pour personnes âgées ou personnes handicapées";
            public static string _2_L_Salles_d_auditions_de_conferences_de_reunions_de_spectacles_ou_a_usage_multiple = "2.L: Salles d'auditions, de conférences, de réunions de spectacles ou à usage multiple";
            public static string _3_M_Magasins_de_vente_centres_commerciaux = "3.M: Magasins de vente, centres commerciaux";
            public static string _4_N_Restaurants_et_debits_de_boisson = "4.N: Restaurants et débits de boisson";
            public static string _5_O_Hotels_et_pensions_de_famille = "5.O: Hôtels et pensions de famille";
            public static string _6_P_Salles_de_danse_et_salles_de_jeux = "6.P: Salles de danse et salles de jeux";
            /// <summary>
            /// The field name stops partway through the label. The value carries the full wording,
            /// ending with "sans hébergement".
            /// </summary>
            public static string _7_R_Etablissements_d_eveil_d_enseignement_de_formation_centres_de_vacances_centres_de_loisirs_sa = "7.R: Établissements d'éveil, d'enseignement, de formation, centres de vacances, centres de loisirs, sans hébergement";
            public static string _8_S_Bibliotheques_centres_de_documentation = "8.S: Bibliothèques, centres de documentation";
            public static string _9_T_Salles_d_exposition_a_vocation_commerciale = "9.T: Salles d'exposition à vocation commerciale";
            public static string _10_U_Etablissements_de_soins = "10.U: Établissements de soins";
            public static string _11_V_Etablissements_de_divers_cultes = "11.V: Établissements de divers cultes";
            public static string _12_W_Administrations_banques_bureaux = "12.W: Administrations, banques, bureaux";
            public static string _13_X_Etablissements_sportifs_couverts = "13.X: Établissements sportifs couverts";
            public static string _14_Y_Musees = "14.Y: Musées";
            public static string _15_PA_Etablissements_de_Plein_Air = "15.PA: Établissements de Plein Air";
            /// <summary>
            /// This value uses a typographic apostrophe (’) rather than the straight one used in
            /// most other labels. Its wording also differs from the field name, so search by value
            /// with that exact character.
            /// </summary>
            public static string _16_CTS_Chapiteaux_Tentes_et_Structures_toile = "16.CTS: Chapiteaux, Tentes et Structures à usage de spectacles, de Jeux ou d’Expositions";
            public static string _17_SG_Structures_Gonflables = "17.SG: Structures Gonflables";
            public static string _18_PS_Parcs_de_Stationnement_couverts = "18.PS: Parcs de Stationnement couverts";
            /// <summary>
            /// This label also contains the typographic apostrophe (’), so an exact match needs
            /// that character and not a straight quote.
            /// </summary>
            public static string _19_OA_Hotels_restaurants_d_Altitude = "19.OA: Hôtels-restaurants d’Altitude";
            public static string _20_GA_Gares_Accessibles_au_public_chemins_de_fer_telepheriques_remonte_pentes = "20.GA: Gares Accessibles au public (chemins de fer, téléphériques remonte-pentes)";
            public static string _21_EF_Etablissements_flottants_eaux_interieures = "21.EF: Établissements flottants en eaux intérieures";
            public static string _22_REF_REFuges_de_montagne = "22.REF: REFuges de montagne";

            /// <summary>
            /// The blank line starts a group, entries 23 to 29, whose codes all begin with GH.
            /// </summary>
            public static string _23_GHA_Habitation = "23.GHA: Habitation";
            public static string _24_GHO_Hotel = "24.GHO: Hôtel";
            public static string _25_GHR_Enseignement = "25.GHR: Enseignement";
            public static string _26_GHS_Depot_d_archives = "26.GHS: Dépôt d'archives";
            public static string _27_GHTC_tour_de_controle = "27.GHTC: tour de contrôle";
            public static string _28_GHU_Usage_sanitaire = "28.GHU: Usage sanitaire";
            public static string _29_GHW_Bureaux = "29.GHW: Bureaux";

            /// <summary>
            /// Entry 30 keeps the GH code form. Entries 31 and 32 have no letter code and no colon,
            /// so their text follows the number directly, as in "31.locaux…".
            /// </summary>
            public static string _30_GHZ_Usage_mixte = "30.GHZ: Usage mixte";
            public static string _31_locaux_d_entreprise_bureaux = "31.locaux d'entreprise - bureaux";
            public static string _32_autres_tertiaires_non_ERP = "32.autres usages tertiaires (non ERP)";
        }
        /// <summary>
        /// Each value joins the list number and the category label with no separator. For "1.1ère
        /// Categorie" the first digit is the list number and "1ère" begins the label. "Categorie"
        /// has no accent here.
        /// </summary>
        public class enum_categorie_erp_id
        {
            public static string _1_1ere_Categorie = "1.1ère Categorie";
            public static string _2_2eme_Categorie = "2.2ème Categorie";
            public static string _3_3eme_Categorie = "3.3ème Categorie";
            public static string _4_4eme_Categorie = "4.4ème Categorie";
            public static string _5_5eme_Categorie = "5.5ème Categorie";
        }
        /// <summary>
        /// There are 40 entries in the form "n.dpe : label", with a space before the colon. Each
        /// label combines a building kind with how heating (chauffage) and ECS are provided:
        /// individuel, collectif or mixte.
        /// </summary>
        public class enum_methode_application_dpe_log_id
        {
            public static string _1_dpe_maison_individuelle = "1.dpe : maison individuelle";
            /// <summary>
            /// Entries 2 to 5 cover an individual apartment in a fixed order of heating and ECS:
            /// individuel/individuel, collectif/individuel, individuel/collectif,
            /// collectif/collectif. For example, 4 is chauffage individuel with ECS collectif.
            /// </summary>
            public static string _2_dpe_appartement_individuel_chauffage_individuel_ecs_individuel = "2.dpe : appartement individuel, chauffage individuel, ECS individuel";
            public static string _3_dpe_appartement_individuel_chauffage_collectif_ecs_individuel = "3.dpe : appartement individuel, chauffage collectif, ECS individuel";
            public static string _4_dpe_appartement_individuel_chauffage_individuel_ecs_collectif = "4.dpe : appartement individuel, chauffage individuel, ECS collectif";
            public static string _5_dpe_appartement_individuel_chauffage_collectif_ecs_collectif = "5.dpe : appartement individuel, chauffage collectif, ECS collectif";
            /// <summary>
            /// Entries 6 to 9 repeat the same heating and ECS order for a whole building
            /// (immeuble). For example, 7 is chauffage collectif with ECS individuel, the second
            /// item in that order.
            /// </summary>
            public static string _6_dpe_immeuble_collectif_chauffage_individuel_ecs_individuel = "6.dpe : immeuble collectif, chauffage individuel, ECS individuel";
            public static string _7_dpe_immeuble_collectif_chauffage_collectif_ecs_individuel = "7.dpe : immeuble collectif, chauffage collectif, ECS individuel";
            public static string _8_dpe_immeuble_collectif_chauffage_individuel_ecs_collectif = "8.dpe : immeuble collectif, chauffage individuel, ECS collectif";
            public static string _9_dpe_immeuble_collectif_chauffage_collectif_ecs_collectif = "9.dpe : immeuble collectif, chauffage collectif, ECS collectif";
            /// <summary>
            /// Entries 10 to 13 use the same order again for apartments generated from building
            /// data, so n and n + 4 (from 6 to 9) share the same heating and ECS pair.
            /// </summary>
            public static string _10_dpe_appartement_genere_a_partir_des_donnees_DPE_immeuble_chauffage_individuel_ecs_individuel = "10.dpe : appartement généré à partir des données DPE immeuble, chauffage individuel, ECS individuel";
            public static string _11_dpe_appartement_genere_a_partir_des_donnees_DPE_immeuble_chauffage_collectif_ecs_individuel = "11.dpe : appartement généré à partir des données DPE immeuble, chauffage collectif, ECS individuel";
            public static string _12_dpe_appartement_genere_a_partir_des_donnees_DPE_immeuble_chauffage_individuel_ecs_collectif = "12.dpe : appartement généré à partir des données DPE immeuble, chauffage individuel, ECS collectif";
            public static string _13_dpe_appartement_genere_a_partir_des_donnees_DPE_immeuble_chauffage_collectif_ecs_collectif = "13.dpe : appartement généré à partir des données DPE immeuble, chauffage collectif, ECS collectif";
            /// <summary>
            /// Entries 14 to 17 come from an RT2012 study and entries 18 to 21 from an RE2020
            /// study. Both follow the same pattern: maison individuelle, apartment
            /// collectif/collectif, apartment individuel/individuel, then immeuble.
            /// </summary>
            public static string _14_dpe_issu_d_une_etude_thermique_reglementaire_RT2012_batiment_maison_individuelle = "14.dpe : issu d'une étude thermique réglementaire RT2012, bâtiment maison individuelle";
            public static string _15_dpe_issu_d_une_etude_thermique_reglementaire_RT2012_batiment_appartement_chauffage_collectif_ecs_c = "15.dpe : issu d'une étude thermique réglementaire RT2012, bâtiment appartement chauffage collectif, ECS collectif";
            public static string _16_dpe_issu_d_une_etude_thermique_reglementaire_RT2012_batiment_appartement_chauffage_individuel_ecs = "16.dpe : issu d'une étude thermique réglementaire RT2012, bâtiment appartement chauffage individuel, ECS individuel";
            public static string _17_dpe_issu_d_une_etude_thermique_reglementaire_RT2012_batiment_immeuble = "17.dpe : issu d'une étude thermique réglementaire RT2012, bâtiment immeuble";
            public static string _18_dpe_issu_d_une_etude_energie_environement_reglementaire_RE2020_batiment_maison_individuelle = "18.dpe : issu d'une étude énergie environement réglementaire RE2020, bâtiment maison individuelle";
            public static string _19_dpe_issu_d_une_etude_energie_environement_reglementaire_RE2020_batiment_appartement_chauffage_coll = "19.dpe : issu d'une étude énergie environement réglementaire RE2020, bâtiment appartement chauffage collectif, ECS collectif";
            public static string _20_dpe_issu_d_une_etude_energie_environement_reglementaire_RE2020_batiment_appartement_chauffage_indi = "20.dpe : issu d'une étude énergie environement réglementaire RE2020, bâtiment appartement chauffage individuel, ECS individuel";
            public static string _21_dpe_issu_d_une_etude_energie_environement_reglementaire_RE2020_batiment_immeuble = "21.dpe : issu d'une étude énergie environement réglementaire RE2020, bâtiment immeuble";
            /// <summary>
            /// The text of entry 22 after the number is identical to entry 16, so only the leading
            /// number tells the two apart in a string comparison.
            /// </summary>
            public static string _22_dpe_issu_d_une_etude_thermique_reglementaire_RT2012_batiment_appartement_chauffage_individuel_ecs = "22.dpe : issu d'une étude thermique réglementaire RT2012, bâtiment appartement chauffage individuel, ECS individuel";
            /// <summary>
            /// Entry 23 is the RT2012 apartment with collectif heating and individuel ECS. Entry 24
            /// gives the same pair for RE2020, and entry 25 is the RE2020 apartment with individuel
            /// heating and collectif ECS.
            /// </summary>
            public static string _23_dpe_issu_d_une_etude_thermique_reglementaire_RT2012_batiment_appartement_chauffage_collectif_ecs_i = "23.dpe : issu d'une étude thermique réglementaire RT2012, bâtiment appartement chauffage collectif, ECS individuel";
            public static string _24_dpe_issu_d_une_etude_energie_environement_reglementaire_RE2020_batiment_appartement_chauffage_coll = "24.dpe : issu d'une étude énergie environement réglementaire RE2020, bâtiment appartement chauffage collectif, ECS individuel";
            public static string _25_dpe_issu_d_une_etude_energie_environement_reglementaire_RE2020_batiment_appartement_chauffage_indi = "25.dpe : issu d'une étude énergie environement réglementaire RE2020, bâtiment appartement chauffage individuel, ECS collectif";
            /// <summary>
            /// Entries 26 to 40 add the mixte option (collectif + individuel). Entries 26 to 30
            /// cover the whole building, 31, 32 and 35 to 37 the individual apartment, and 33, 34
            /// and 38 to 40 the generated apartment.
            /// </summary>
            public static string _26_dpe_immeuble_collectif_chauffage_mixte_collectif_individuel_ecs_mixte_collectif_individuel = "26.dpe : immeuble collectif, chauffage mixte (collectif + individuel), ECS mixte (collectif + individuel)";
            public static string _27_dpe_immeuble_collectif_chauffage_mixte_collectif_individuel_ecs_individuel = "27.dpe : immeuble collectif, chauffage mixte (collectif + individuel), ECS individuel";
            public static string _28_dpe_immeuble_collectif_chauffage_mixte_collectif_individuel_ecs_collectif = "28.dpe : immeuble collectif, chauffage mixte (collectif + individuel), ECS collectif";
            public static string _29_dpe_immeuble_collectif_chauffage_individuel_ecs_mixte_collectif_individuel = "29.dpe : immeuble collectif, chauffage individuel, ECS mixte (collectif + individuel)";
            public static string _30_dpe_immeuble_collectif_chauffage_collectif_ecs_mixte_collectif_individuel = "30.dpe : immeuble collectif, chauffage collectif, ECS mixte (collectif + individuel)";
            public static string _31_dpe_appartement_individuel_chauffage_mixte_collectif_individuel_ecs_individuel = "31.dpe : appartement individuel, chauffage mixte (collectif + individuel), ECS individuel";
            public static string _32_dpe_appartement_individuel_chauffage_mixte_collectif_individuel_ecs_collectif = "32.dpe : appartement individuel, chauffage mixte (collectif + individuel), ECS collectif";
            /// <summary>
            /// The field names of entries 33, 34 and 38 match up to the number and all end at
            /// "_ecs". The ECS part (individuel, collectif or mixte) appears only in the value.
            /// </summary>
            public static string _33_dpe_appartement_genere_a_partir_des_donnees_DPE_immeuble_chauffage_mixte_collectif_individuel_ecs = "33.dpe : appartement généré à partir des données DPE immeuble, chauffage mixte (collectif + individuel), ECS individuel";
            public static string _34_dpe_appartement_genere_a_partir_des_donnees_DPE_immeuble_chauffage_mixte_collectif_individuel_ecs = "34.dpe : appartement généré à partir des données DPE immeuble, chauffage mixte (collectif + individuel), ECS collectif";
            public static string _35_dpe_appartement_individuel_chauffage_mixte_collectif_individuel_ecs_mixte_collectif_individuel = "35.dpe : appartement individuel, chauffage mixte (collectif + individuel), ECS mixte (collectif + individuel)";
            public static string _36_dpe_appartement_individuel_chauffage_individuel_ecs_mixte_collectif_individuel = "36.dpe : appartement individuel, chauffage individuel, ECS mixte (collectif + individuel)";
            public static string _37_dpe_appartement_individuel_chauffage_collectif_ecs_mixte_collectif_individuel = "37.dpe : appartement individuel, chauffage collectif, ECS mixte (collectif + individuel)";
            public static string _38_dpe_appartement_genere_a_partir_des_donnees_DPE_immeuble_chauffage_mixte_collectif_individuel_ecs = "38.dpe : appartement généré à partir des données DPE immeuble, chauffage mixte (collectif + individuel), ECS mixte (collectif + individuel)";
            /// <summary>
            /// The field names for 39 and 40 are cut off mid-word. Their values end with "ECS mixte
            /// (collectif + individuel)".
            /// </summary>
            public static string _39_dpe_appartement_genere_a_partir_des_donnees_DPE_immeuble_chauffage_individuel_ecs_mixte_collectif_i = "39.dpe : appartement généré à partir des données DPE immeuble, chauffage individuel, ECS mixte (collectif + individuel)";
            public static string _40_dpe_appartement_genere_a_partir_des_donnees_DPE_immeuble_chauffage_collectif_ecs_mixte_collectif_in = "40.dpe : appartement généré à partir des données DPE immeuble, chauffage collectif, ECS mixte (collectif + individuel)";
        }
        public partial class enum_methode_application_dpe_ter_id
        {
            /// <summary>
            /// Entries 1 to 4 are the base tertiary methods: facture, bâtiment neuf, vierge, and
            /// vierge neuf. "batiment" is written without an accent in these values.
            /// </summary>
            public static string _1_dpe_tertiaire_facture = "1.dpe tertiaire facture";
            public static string _2_dpe_tertiaire_batiment_neuf = "2.dpe tertiaire batiment neuf";
            public static string _3_dpe_tertiaire_vierge = "3.dpe tertiaire vierge";
            public static string _4_dpe_tertiaire_vierge_neuf = "4.dpe tertiaire vierge neuf";
            /// <summary>
            /// Entries 5 to 8 repeat entries 1 to 4 with "dans un batiment de logement" added, so
            /// entry n + 4 is entry n inside a housing building. For example, 7 is vierge (3) in a
            /// housing building.
            /// </summary>
            public static string _5_dpe_tertiaire_facture_dans_un_batiment_de_logement = "5.dpe tertiaire facture dans un batiment de logement";
            public static string _6_dpe_tertiaire_batiment_neuf_dans_un_batiment_de_logement = "6.dpe tertiaire batiment neuf dans un batiment de logement";
            public static string _7_dpe_tertiaire_vierge_dans_un_batiment_de_logement = "7.dpe tertiaire vierge dans un batiment de logement";
            public static string _8_dpe_tertiaire_vierge_neuf_dans_un_batiment_de_logement = "8.dpe tertiaire vierge neuf dans un batiment de logement";
        }
    }
}
