/*
 * Holds string code tables nested in the partial C_DPE_Enum class, with each nested class acting
 * as a named set of string values in place of a C# enum. Callers read the public static fields
 * directly, and nothing here validates or converts them. Most tables store bare numeric codes such
 * as "1" or "12", but the first three store the number followed by a label, so a comparison only
 * matches if the other side uses the same form. The fields are static and not readonly, so one
 * assignment changes the value for every reader in the process.
 */
namespace Torlavo.mDPEImp
{
    public partial class C_DPE_Enum : C_DPE_Enum_Perso
    {
        /// <summary>
        /// Appellation des bouclages de réseaux ECS
        /// </summary>
        public class enum_bouclage_reseau_ecs_id
        {
            /// <summary>
            /// Values here keep the number prefix and the French label, for example "2.réseau d'ECS
            /// bouclé", unlike the bare-digit tables further down, so comparing against a plain "2"
            /// would not match.
            /// </summary>
            public static string _1_reseau_d_ECS_non_boucle = "1.réseau d'ECS non bouclé";
            public static string _2_reseau_d_ECS_boucle = "2.réseau d'ECS bouclé";
            public static string _3_reseau_d_ECS_avec_presence_d_un_traceur_chauffant = "3.réseau d'ECS avec présence d'un traceur chauffant";
        }

        /// <summary>
        /// Type de stockage ecs
        /// </summary>
        public class enum_type_stockage_ecs_id
        {
            /// <summary>
            /// Same labeled form as the bouclage table; the three entries differ only by the digit
            /// before the dot.
            /// </summary>
            public static string _1_abscence_de_stockage_d_ECS_production_instantanee = "1.absence de stockage d'ECS (production instantanée)";
            public static string _2_stockage_independant_de_la_production = "2.stockage indépendant de la production";
            public static string _3_stockage_integre_a_la_production = "3.stockage intégré à la production";
        }

        /// <summary>
        /// Période d'installation thermodynamique ECS
        /// </summary>
        public class enum_periode_installation_ecs_thermo_id
        {
            /// <summary>
            /// Installation periods are exposed as labeled strings with year ranges, not as
            /// numbers, so callers compare text rather than test a year against bounds.
            /// </summary>
            public static string _1_Avant_2010 = "1.Avant 2010";
            public static string _2_2010_2014 = "2.2010-2014";
            public static string _3_A_partir_de_2015 = "3.A partir de 2015";
        }

        public partial class enum_type_enr_id
        {
            /// <summary>
            /// These initializers give descriptive labels, but the static constructor in the second
            /// declaration of this partial class reassigns every field. C# runs static field
            /// initializers before the static constructor body, so once the type is initialized a
            /// read returns "1", not "1.Solaire Photovoltaique".
            /// </summary>
            public static string _1_Solaire_Photovoltaique="1.Solaire Photovoltaique";
            public static string _2_Eolien = "2.Eolien";
            public static string _3_Solaire_Photovoltaique_Eolien = "3.Solaire Photovoltaique + Eolien";
            public static string _4_Cogeneration = "4.Cogeneration";
            public static string _5_Solaire_photovoltaique_Cogeneration = "5.Solaire photovoltaique + Cogeneration";
            public static string _6_Eolien_Cogeneration = "6.Eolien + Cogeneration";
            public static string _7_Solaire_photovoltaique_Eolien_Cogeneration = "7.Solaire photovoltaique + Eolien + Cogeneration";          
        }

        public partial class enum_type_enr_id
        {
            /// <summary>
            /// Runs once, on first access to the type, after the field initializers of both partial
            /// declarations. It overwrites all seven fields with their bare code, so
            /// _5_Solaire_photovoltaique_Cogeneration ends as "5".
            /// </summary>
            static enum_type_enr_id()
            {
                _1_Solaire_Photovoltaique = "1";
                _2_Eolien = "2";
                _3_Solaire_Photovoltaique_Eolien = "3";
                _4_Cogeneration = "4";
                _5_Solaire_photovoltaique_Cogeneration = "5";
                _6_Eolien_Cogeneration = "6";
                _7_Solaire_photovoltaique_Eolien_Cogeneration = "7";
            }
        }

        public class enum_orientation_pv_id
        {
            /// <summary>
            /// Orientation codes run 1 to 5 from east through south to west; this table has no
            /// north entry.
            /// </summary>
            public static string _1_Est = "1";
            public static string _2_Sud_Est = "2";
            public static string _3_Sud = "3";
            public static string _4_Sud_Ouest = "4";
            public static string _5_Ouest = "5";
        }

        public class enum_inclinaison_pv_id
        {
            /// <summary>
            /// Field names carry the tilt band, while the value is only the band index, so _2_15_45
            /// reads "2".
            /// </summary>
            public static string _1_15 = "1";
            public static string _2_15_45 = "2";
            public static string _3_45_75 = "3";
            public static string _4_75 = "4";
        }

        public class enum_type_energie_id
        {
            /// <summary>
            /// Energy codes 1 to 15 are distinct values, and wood appears as four separate codes, 4
            /// to 7.
            /// </summary>
            public static string _1_Electricite = "1";
            public static string _2_Gaz_naturel = "2";
            public static string _3_Fioul_domestique = "3";
            public static string _4_Bois_Buches = "4";
            public static string _5_Bois_Granules_pellets_ou_briquettes = "5";
            public static string _6_Bois_Plaquettes_forestieres = "6";
            public static string _7_Bois_Plaquettes_d_industrie = "7";
            public static string _8_Reseau_de_Chauffage_urbain = "8";
            public static string _9_Propane = "9";
            public static string _10_Butane = "10";
            public static string _11_Charbon = "11";
            public static string _12_Electricite_d_origine_renouvelable_utilisee_dans_le_batiment = "12";
            public static string _13_GPL = "13";
            public static string _14_autre_combustible_fossile = "14";
            public static string _15_Reseau_de_Froid_Urbain = "15";
        }

        public class enum_type_usage_id
        {
            /// <summary>
            /// Combined usages such as 11 (heating plus hot water) are codes of their own, not sums
            /// or flags of 1 and 2, so a caller cannot build them by combining single usages.
            /// </summary>
            public static string _1_Chauffage = "1";
            public static string _2_Eau_Chaude_sanitaire = "2";
            public static string _3_Refroidissement = "3";
            public static string _4_Eclairage = "4";
            public static string _5_Bureautique = "5";
            public static string _6_Ascenseur_s = "6";
            public static string _7_Autres_usages = "7";
            public static string _8_Production_d_electricite_a_demeure = "8";
            public static string _9_Abonnements = "9";
            public static string _10_Transports_mecaniques = "10";
            public static string _11_Chauffage_et_Eau_chaude_sanitaire = "11";
            public static string _12_perimetre_de_l_usage_inconnu = "12";
            public static string _13_Chauffage_Eau_chaude_sanitaire_et_Climatisation = "13";
            public static string _14_Chauffage_et_Climatisation = "14";
            public static string _15_Eau_Chaude_Sanitaire_et_Climatisation = "15";
            public static string _16_auxiliaires_et_ventilation = "16";
        }

        public class enum_classe_etiquette_id
        {
            /// <summary>
            /// Label classes are stored as the single letters A to G, the only table here whose
            /// values are not digits.
            /// </summary>
            public static string _A_A = "A";
            public static string _B_B = "B";
            public static string _C_C = "C";
            public static string _D_D = "D";
            public static string _E_E = "E";
            public static string _F_F = "F";
            public static string _G_G = "G";
        }

        public class enum_statut_geocodage_ban_id
        {
            /// <summary>
            /// Only two geocoding statuses are coded: 1 when the address matched and 2 when no
            /// match was found.
            /// </summary>
            public static string _1_adresse_geocodee_ban_a_l_adresse = "1";
            public static string _2_adresse_non_geocodee_ban_car_aucune_correspondance_trouvee = "2";
        }

        public class enum_qualite_composant_id
        {
            /// <summary>
            /// Starts at "0" for the NC entry, so quality codes span 0 to 4 rather than 1 to 4.
            /// </summary>
            public static string _0_NC = "0";
            public static string _1_tres_bonne = "1";
            public static string _2_bonne = "2";
            public static string _3_moyenne = "3";
            public static string _4_insuffisante = "4";
        }

        public class enum_position_etage_logement_id
        {
            public static string _1_RDC = "1";
            public static string _2_etage_intermediaire = "2";
            public static string _3_dernier_etage = "3";
        }

        public class enum_typologie_logement_id
        {
            /// <summary>
            /// Dwelling type codes equal the room count in the name, from T1 as "1" up to T7 as
            /// "7".
            /// </summary>
            public static string _1_T1 = "1";
            public static string _2_T2 = "2";
            public static string _3_T3 = "3";
            public static string _4_T4 = "4";
            public static string _5_T5 = "5";
            public static string _6_T6 = "6";
            public static string _7_T7 = "7";
        }

        public class enum_categorie_enr_descriptif_id
        {
            public static string _1_pompe_a_chaleur = "1";
            public static string _2_chauffe_eau_thermodynamique = "2";
            public static string _3_panneaux_solaires_photovoltaiques = "3";
            public static string _4_panneaux_solaires_thermiques = "4";
            public static string _5_geothermie = "5";
            public static string _6_reseau_de_chaleur_ou_de_froid_vertueux = "6";
            public static string _7_chauffage_au_bois = "7";
            public static string _8_eolienne = "8";
            public static string _9_cogeneration = "9";
        }

        public class enum_categorie_descriptif_simplifie_id
        {
            /// <summary>
            /// The same category name has a different code across tables: systeme de chauffage is
            /// "5" here but "7" in enum_categorie_fiche_technique_id, so a code must come from the
            /// table that matches the field being filled.
            /// </summary>
            public static string _1_murs = "1";
            public static string _2_planchers_bas = "2";
            public static string _3_toiture_plafond = "3";
            public static string _4_portes_et_fenetres = "4";
            public static string _5_systeme_de_chauffage = "5";
            public static string _6_systeme_d_ecs = "6";
            public static string _7_syteme_de_refroidissement = "7";
            public static string _8_systeme_de_ventilation = "8";
            public static string _9_dispositifs_de_pilotage_chauffage_climatisation = "9";
            public static string _10_systeme_de_production_d_electricite_d_origine_renouvelable = "10";
        }

        public class enum_categorie_fiche_technique_id
        {
            /// <summary>
            /// Baies vitrees and portes are split into codes 4 and 5 here, while the simplified
            /// table merges them into one code, which shifts every later entry by one.
            /// </summary>
            public static string _1_murs = "1";
            public static string _2_planchers_bas = "2";
            public static string _3_toiture_plafond = "3";
            public static string _4_baies_vitrees = "4";
            public static string _5_portes = "5";
            public static string _6_pont_thermique = "6";
            public static string _7_systeme_de_chauffage = "7";
            public static string _8_systeme_d_ecs = "8";
            public static string _9_syteme_de_refroidissement = "9";
            public static string _10_systeme_de_ventilation = "10";
            public static string _11_general = "11";
            public static string _12_description_echantillon_logement_pour_DPE_immeuble = "12";
        }

        public class enum_num_pack_travaux_id
        {
            /// <summary>
            /// Pack _3_1_2 carries code "3", a value of its own rather than the pair "1" and "2".
            /// </summary>
            public static string _1_1 = "1";
            public static string _2_2 = "2";
            public static string _3_1_2 = "3";
        }

        public partial class enum_lot_travaux_id
        {
            /// <summary>
            /// These fields have no initializer, so each starts as null, the default for a string
            /// field. A read before any assignment gives null rather than a code.
            /// </summary>
            public static string _1_murs;
            public static string _2_planchers_bas;
            public static string _3_toiture_plafond;
            public static string _4_portes_et_fenetres;
            public static string _5_systeme_de_chauffage;
            public static string _6_systeme_d_ecs;
            public static string _7_syteme_de_refroidissement;
            public static string _8_systeme_de_ventilation;
            public static string _9_energie_renouvelable;
        }

    }
}
