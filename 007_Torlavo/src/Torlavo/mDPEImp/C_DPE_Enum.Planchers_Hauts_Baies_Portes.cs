/*
 * Groups fixed French text labels for building envelope and ventilation categories into nested
 * classes of C_DPE_Enum, one class per category and one public static string field per label. The
 * classes have no methods or instance state, and callers reach a label through the nested class,
 * as in C_DPE_Enum.enum_type_baie_id._4_Fenetres_battantes. In every class the field names carry a
 * numeric prefix that runs from 1 upward without gaps, while the string values hold only the label
 * text and no number. Because the fields are static and not readonly, each is one process-wide
 * value, and any assignment to it changes it for every reader.
 */
using System;
using Torlavo.mFormulaire;
using Torlavo.mDAO;
using Torlavo.mGed;
using Torlavo.mSession;
using Torlavo.InterfaceUtilisateur;
using Torlavo.mDao;
using Torlavo.mSql;

namespace Torlavo.mDPEImp
{
    public partial class C_DPE_Enum : C_DPE_Enum_Perso
    {
        /// <summary>
        /// Labels for kinds of ceiling or roof structure, numbered 1 to 16. _1_Inconnu covers a
        /// structure that is not known, and _15 covers one that fits none of the listed kinds.
        /// </summary>
        public class enum_type_plancher_haut_id
        {
            public static string _1_Inconnu                        = "Inconnu";
            public static string _2_Plafond_avec_ou_sans_remplissage                        = "Plafond avec ou sans remplissage";
            public static string _3_Plafond_entre_solives_metalliques_avec_ou_sans_remplissage                        = "Plafond entre solives métalliques avec ou sans remplissage";
            public static string _4_Plafond_entre_solives_bois_avec_ou_sans_remplissage                        = "Plafond entre solives bois avec ou sans remplissage";
            public static string _5_Plafond_bois_sur_solives_metalliques                        = "Plafond bois sur solives métalliques";
            public static string _6_Plafond_bois_sous_solives_metalliques                        = "Plafond bois sous solives métalliques";
            public static string _7_Bardeaux_et_remplissage                        = "Bardeaux et remplissage";
            public static string _8_Dalle_beton                        = "Dalle béton";
            public static string _9_Plafond_bois_sur_solives_bois                        = "Plafond bois sur solives bois";
            public static string _10_Plafond_bois_sous_solives_bois                        = "Plafond bois sous solives bois";
            public static string _11_Plafond_lourd_type_entrevous_terre_cuite_poutrelles_beton                        = "Plafond lourd type entrevous terre cuite poutrelles béton";
            public static string _12_Combles_amenages_sous_rampant                        = "Combles aménagés sous rampant";
            public static string _13_Toiture_en_chaume                        = "Toiture en chaume";
            public static string _14_Plafond_en_plaque_de_platre                        = "Plafond en plaque de plâtre";
            public static string _15_Autre_type_de_plafond_non_repertorie                        = "Autre type de plafond non répertorié";
            /// <summary>
            /// Unlike the other names in this class, this field name starts in lower case while its
            /// value starts with a capital. Any string comparison has to match the value's text,
            /// not the field name.
            /// </summary>
            public static string _16_toitures_en_Bac_acier = "Toitures en Bac acier";
        }

        
        /// <summary>
        /// Labels for glazing types. The values of _5 and _6 are the same text as _1 and _2 of
        /// enum_type_materiaux_menuiserie_id, so a bare string cannot tell which of the two classes
        /// it came from.
        /// </summary>
        public class enum_type_vitrage_id
        {
            public static string _1_Simple_vitrage                        = "Simple vitrage";
            public static string _2_Double_vitrage                        = "Double vitrage";
            public static string _3_Triple_vitrage                        = "Triple vitrage";
            public static string _4_Survitrage                        = "Survitrage";
            public static string _5_Brique_de_Verre                        = "Brique de Verre";
            public static string _6_Polycarbonate = "Polycarbonate";
        }

        
        /// <summary>
        /// Unlike most classes here, these values are short tokens rather than sentences. 'inf25'
        /// and 'sup75' sit on either side of the middle band '25-75', and 'horizontal' is a fourth
        /// case. The same 'horizontal' text is also the value of enum_orientation_id._5_horizontal.
        /// </summary>
        public class enum_inclinaison_vitrage_id
        {
            public static string _1_inf25 = "inf25";
            public static string _2_25_75 = "25-75";
            public static string _3_sup75 = "sup75";
            public static string _4_horizontal = "horizontal";
        }

        
        /// <summary>
        /// Labels for frame materials, numbered 1 to 7. Metal appears twice, split by whether or
        /// not the frame has a thermal-bridge break.
        /// </summary>
        public class enum_type_materiaux_menuiserie_id
        {
            public static string _1_Brique_de_Verre                        = "Brique de Verre";
            public static string _2_Polycarbonate                        = "Polycarbonate";
            public static string _3_Bois                        = "Bois";
            public static string _4_Bois_metal                        = "Bois-métal";
            public static string _5_PVC                        = "PVC";
            public static string _6_Metal_avec_rupture_de_pont_thermique                        = "Métal avec rupture de pont thermique";
            public static string _7_Metal_sans_rupture_de_pont_thermique = "Métal sans rupture de pont thermique";
        }

        
        /// <summary>
        /// Labels for window and bay kinds. The first three are glass-brick or polycarbonate walls,
        /// and the rest are opening windows and French doors, split by sliding versus hinged.
        /// </summary>
        public class enum_type_baie_id
        {
            public static string _1_Paroi_en_brique_de_verre_pleine                        = "Paroi en brique de verre pleine";
            public static string _2_Paroi_en_brique_de_verre_creuse                        = "Paroi en brique de verre creuse";
            public static string _3_Paroi_en_polycarbonnate                        = "Paroi en polycarbonnate";
            public static string _4_Fenetres_battantes                        = "Fenêtres battantes";
            public static string _5_Fenetres_coulissantes                        = "Fenêtres coulissantes";
            public static string _6_Portes_fenetres_coulissantes                        = "Portes fenêtres coulissantes";
            public static string _7_Portes_fenetres_battantes_sans_soubassement                        = "Portes fenêtres battantes sans soubassement";
            /// <summary>
            /// For hinged French doors, the only difference between this value and _7 is whether
            /// the door has a lower panel.
            /// </summary>
            public static string _8_Portes_fenetres_battantes_avec_soubassement = "Portes fenêtres battantes avec soubassement";
        }


        /// <summary>
        /// Labels for how a frame is set in the wall. According to its own text, _4 is the 'not
        /// applicable' choice for the glass-brick and polycarbonate walls listed first in
        /// enum_type_baie_id.
        /// </summary>
        public class enum_type_pose_id
        {
            public static string _1_Nu_Exterieur                        = "Nu extérieur";
            public static string _2_Nu_interieur                        = "Nu intérieur";
            public static string _3_Tunnel                        = "Tunnel";
            public static string _4_Sans_Objet_brique_de_verre_polycarbonate = "Sans Objet (brique de verre polycarbonate)";
        }

        /// <summary>
        /// Like enum_inclinaison_vitrage_id, this class uses compact tokens. _2 joins two gases
        /// into the single camel-cased value 'argonOuKrypton'. C# string equality is ordinal, so a
        /// comparison matches only that exact spelling and casing.
        /// </summary>
        public class enum_type_gaz_lame_id
        {
            public static string _1_air                        = "air";
            public static string _2_argon_ou_krypton                        = "argonOuKrypton";
            public static string _3_inconnu = "inconnu";
        }
      
        /// <summary>
        /// Four compass directions plus 'horizontal', numbered 1 to 5.
        /// </summary>
        public class enum_orientation_id
        {
            public static string _1_Sud                        = "Sud";
            public static string _2_Nord                        = "Nord";
            public static string _3_Est                        = "Est";
            public static string _4_Ouest                        = "Ouest";
            public static string _5_horizontal = "horizontal";
        }

        /// <summary>
        /// Labels for shutters and other closures, numbered 1 to 8. The thickness cut-off depends
        /// on the kind of closure. Roller shutters split at 12 mm (_4 'inf', _6 'sup'), while
        /// sliding and hinged shutters split at 22 mm (_5, _7). A 15 mm PVC roller shutter
        /// therefore reads as _6, but a 15 mm PVC hinged shutter reads as _5.
        /// </summary>
        public class enum_type_fermeture_id
        {
            public static string _1_abscence_de_fermeture_pour_la_baie_vitree                        = "abscence de fermeture pour la baie vitrée";
            public static string _2_Jalousie_accordeon_fermeture_a_lames_orientables_y_compris_les_venitiens_exterieurs_tout_metal_vol                        = "Jalousie accordéon fermeture à lames orientables (y compris les venitiens extérieurs) tout métal vol";
            public static string _3_Fermeture_sans_ajours_en_position_deployee_volets_roulants_alu                        = "Fermeture sans ajours (en position déployée) volets roulants alu";
            public static string _4_Volets_roulants_PVC_ou_bois_e_inf_12_mm                        = "Volets roulants PVC ou bois e inf 12 mm";
            public static string _5_Persienne_coulissante_et_volet_battant_PVC_ou_bois_e_inf_22_mm                        = "Persienne coulissante et volet battant PVC ou bois e inf 22 mm";
            public static string _6_Volets_roulants_PVC_ou_bois_e_sup_12_mm                        = "Volets roulants PVC ou bois e sup 12 mm";
            public static string _7_Persienne_coulissante_et_volet_battant_PVC_ou_bois_e_sup_22_mm                        = "Persienne coulissante et volet battant PVC ou bois e sup 22 mm";
            public static string _8_Fermeture_isolee_sans_ajours_en_position_deployee                        = "Fermeture isolée sans ajours (en position déployée)";
        }
 
        /// <summary>
        /// Labels for door kinds, grouped by material: 1 to 4 wood, 5 to 8 PVC, 9 to 12 metal, and
        /// 13 to 15 any frame. _16 is the catch-all for doors that fit no other group. Within each
        /// material group, the labels vary by how much of the door is glazed and whether the
        /// glazing is single or double.
        /// </summary>
        public class enum_type_porte_id
        {
            public static string _1_Porte_simple_en_bois_Porte_opaque_pleine                        = "Porte simple en bois - Porte opaque pleine";
            /// <summary>
            /// Within the wood group, these values write the percentage with a space before '%'.
            /// </summary>
            public static string _2_Porte_simple_en_bois_Porte_avec_moins_de_30_de_vitrage_simple                        = "Porte simple en bois - Porte avec moins de 30 % de vitrage simple";
            public static string _3_Porte_simple_en_bois_Porte_avec_30_60_de_vitrage_simple                        = "Porte simple en bois - Porte avec 30 à 60 % de vitrage simple";
            public static string _4_Porte_simple_en_bois_Porte_avec_double_vitrage                        = "Porte simple en bois - Porte avec double vitrage";
            public static string _5_Porte_simple_en_PVC_Porte_opaque_pleine                        = "Porte simple en PVC - Porte opaque pleine";
            /// <summary>
            /// The PVC values write '30%' with no space, while the wood values above write '30 %'.
            /// The labels follow no single pattern, so code that builds a value from parts would
            /// not reproduce them; use the fields as they are.
            /// </summary>
            public static string _6_Porte_simple_en_PVC_Porte_avec_moins_de_30_de_vitrage_simple                        = "Porte simple en PVC - Porte avec moins de 30% de vitrage simple";
            public static string _7_Porte_simple_en_PVC_Porte_avec_30_60_de_vitrage_simple                        = "Porte simple en PVC - Porte avec 30 à 60% de vitrage simple";
            public static string _8_Porte_simple_en_PVC_Porte_avec_double_vitrage                        = "Porte simple en PVC - Porte avec double vitrage";
            public static string _9_Porte_simple_en_metal_Porte_opaque_pleine                        = "Porte simple en métal - Porte opaque pleine";
            public static string _10_Porte_simple_en_metal_Porte_avec_vitrage_simple                        = "Porte simple en métal - Porte avec vitrage simple";
            public static string _11_Porte_simple_en_metal_Porte_avec_moins_de_30_de_double_vitrage                        = "Porte simple en métal - Porte avec moins de 30% de double vitrage";
            public static string _12_Porte_simple_en_metal_Porte_avec_30_60_de_double_vitrage                        = "Porte simple en métal - Porte avec 30 à 60% de double vitrage";
            public static string _13_Toute_menuiserie_Porte_opaque_pleine_isolee                        = "Toute menuiserie - Porte opaque pleine isolée";
            public static string _14_Toute_menuiserie_Porte_precedee_d_un_SAS                        = "Toute menuiserie - Porte précédée d'un SAS";
            public static string _15_Toute_menuiserie_Porte_isolee_avec_double_vitrage                        = "Toute menuiserie - Porte isolée avec double vitrage";
            public static string _16_autre_type_de_porte = "autre type de porte";
        }
        
        /// <summary>
        /// Labels for junction types. Each of the five pairs a building element with 'Mur', with
        /// the element named first and a spaced hyphen between the two.
        /// </summary>
        public class enum_type_liaison_id
        {
            public static string _1_Plancher_bas_Mur                        = "Plancher bas - Mur";
            public static string _2_Plancher_Intermediaire_lourd_Mur                        = "Plancher Intermédiaire lourd - Mur";
            public static string _3_Plancher_haut_lourd_Mur                        = "Plancher haut lourd - Mur";
            public static string _4_Refend_Mur                        = "Refend - Mur";
            public static string _5_Menuiserie_Mur = "Menuiserie - Mur";
        }
     
        
        public partial class enum_type_ventilation_id
        {

            /// <summary>
            /// The class is declared partial, so other declarations of enum_type_ventilation_id can
            /// add members to it. The 38 fields here run from 1 to 38 without gaps, and many of
            /// them repeat one system type across several date bands.
            /// </summary>
            public static string _1_Ventilation_par_ouverture_des_fenetres                        = "Ventilation par ouverture des fenêtres";
            public static string _2_Ventilation_par_entrees_d_air_hautes_et_basses                        = "Ventilation par entrées d'air hautes et basses";
            /// <summary>
            /// The self-adjusting single-flow system has four bands: avant 1982, de 1982 à 2000, de
            /// 2001 à 2012 and après 2012. A unit from 1995 therefore matches _4.
            /// </summary>
            public static string _3_VMC_SF_Auto_reglable_avant_1982                        = "VMC SF Auto réglable avant 1982";
            public static string _4_VMC_SF_Auto_reglable_de_1982_a_2000                        = "VMC SF Auto réglable de 1982 à 2000";
            public static string _5_VMC_SF_Auto_reglable_de_2001_a_2012                        = "VMC SF Auto réglable de 2001 à 2012";
            public static string _6_VMC_SF_Auto_reglable_apres_2012                        = "VMC SF Auto réglable après 2012";
            /// <summary>
            /// The Hygro A, Gaz and Hygro B groups each use three bands: avant 2001, de 2001 à 2012
            /// and après 2012. Each group takes three consecutive numbers (7 to 9, 10 to 12, 13 to
            /// 15).
            /// </summary>
            public static string _7_VMC_SF_Hygro_A_avant_2001                        = "VMC SF Hygro A avant 2001";
            public static string _8_VMC_SF_Hygro_A_de_2001_a_2012                        = "VMC SF Hygro A de 2001 à 2012";
            public static string _9_VMC_SF_Hygro_A_apres_2012                        = "VMC SF Hygro A après 2012";
            public static string _10_VMC_SF_Gaz_avant_2001                        = "VMC SF Gaz avant 2001";
            public static string _11_VMC_SF_Gaz_de_2001_a_2012                        = "VMC SF Gaz de 2001 à 2012";
            public static string _12_VMC_SF_Gaz_apres_2012                        = "VMC SF Gaz après 2012";
            public static string _13_VMC_SF_Hygro_B_avant_2001                        = "VMC SF Hygro B avant 2001";
            public static string _14_VMC_SF_Hygro_B_de_2001_a_2012                        = "VMC SF Hygro B de 2001 à 2012";
            public static string _15_VMC_SF_Hygro_B_apres_2012                        = "VMC SF Hygro B après 2012";
            /// <summary>
            /// These three low-pressure entries have no date band at all.
            /// </summary>
            public static string _16_VMC_Basse_pression_Auto_reglable                        = "VMC Basse pression Auto réglable";
            public static string _17_VMC_Basse_pression_Hygro_A                        = "VMC Basse pression Hygro A";
            public static string _18_VMC_Basse_pression_Hygro_B                        = "VMC Basse pression Hygro B";
            /// <summary>
            /// The double-flow entries split at 2013 and write the bands as 'avant 2013' and 'à
            /// partir de 2013'. _24 describes the same later band as 'après 2012', so labels for
            /// equal periods are not worded the same way.
            /// </summary>
            public static string _19_VMC_DF_individuelle_avec_echangeur_avant_2013                        = "VMC DF individuelle avec échangeur avant 2013";
            public static string _20_VMC_DF_individuelle_avec_echangeur_a_partir_de_2013                        = "VMC DF individuelle avec échangeur à partir de 2013";
            public static string _21_VMC_DF_collective_avec_echangeur_avant_2013                        = "VMC DF collective avec échangeur avant 2013";
            public static string _22_VMC_DF_collective_avec_echangeur_a_partir_de_2013                        = "VMC DF collective avec échangeur à partir de 2013";
            public static string _23_VMC_DF_sans_echangeur_avant_2013                        = "VMC DF sans échangeur avant 2013";
            public static string _24_VMC_DF_sans_echangeur_apres_2012                        = "VMC DF sans échangeur après 2012";
            public static string _25_Ventilation_naturelle_par_conduit                        = "Ventilation naturelle par conduit";
            /// <summary>
            /// The hybrid ventilation entries reuse the three bands of the Hygro groups. _29 to _31
            /// repeat those bands for the variant with hygro air inlets.
            /// </summary>
            public static string _26_Ventilation_hybride_avant_2001                        = "Ventilation hybride avant 2001";
            public static string _27_Ventilation_hybride_de_2001_a_2012                        = "Ventilation hybride de 2001 à 2012";
            public static string _28_Ventilation_hybride_apres_2012                        = "Ventilation hybride après 2012";
            public static string _29_Ventilation_hybride_avec_entrees_d_air_hygro_avant_2001                        = "Ventilation hybride avec entrées d'air hygro avant 2001";
            public static string _30_Ventilation_hybride_avec_entrees_d_air_hygro_de_2001_a_2012                        = "Ventilation hybride avec entrées d'air hygro de 2001 à 2012";
            public static string _31_Ventilation_hybride_avec_entrees_d_air_hygro_apres_2012                        = "Ventilation hybride avec entrées d'air hygro après 2012";
            /// <summary>
            /// Mechanical ventilation on an existing duct uses the 2013 split, like the double-flow
            /// entries.
            /// </summary>
            public static string _32_Ventilation_mecanique_sur_conduit_existant_avant_2013                        = "Ventilation mécanique sur conduit existant avant 2013";
            public static string _33_Ventilation_mecanique_sur_conduit_existant_a_partir_de_2013                        = "Ventilation mécanique sur conduit existant à partir de 2013";
            public static string _34_Ventilation_naturelle_par_conduit_avec_entrees_d_air_hygro                        = "Ventilation naturelle par conduit avec entrées d'air hygro";
            /// <summary>
            /// The last four entries cover a climatic well with or without a heat exchanger, each
            /// split at 2013. Numbers 35 and 36 are the entries without an exchanger, and 37 and 38
            /// the entries with one.
            /// </summary>
            public static string _35_Puits_climatique_sans_echangeur_avant_2013                        = "Puits climatique sans échangeur avant 2013";
            public static string _36_Puits_climatique_sans_echangeur_a_partir_de_2013                        = "Puits climatique sans échangeur à partir de 2013";
            public static string _37_Puits_climatique_avec_echangeur_avant_2013                        = "Puits climatique avec échangeur avant 2013";
            public static string _38_Puits_climatique_avec_echangeur_a_partir_de_2013 = "Puits climatique avec échangeur à partir de 2013";
        }

    }
}
