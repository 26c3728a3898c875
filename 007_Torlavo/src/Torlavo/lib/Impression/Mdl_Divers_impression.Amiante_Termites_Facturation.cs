/*
 * Declares groups of static string constants for the printing module, plus one small holder class;
 * most groups hold column names, and some hold short codes or label texts, each one grouped under
 * a report-type class name. Every value goes through Conversions.ToString, which hands a string
 * argument back as its text, so each field just holds the literal shown. The fields are public
 * static and not readonly, so any code can reassign one and every later reader in the process then
 * sees the new text. The only behaviour besides storage is the timing of type initialization and
 * the constructor of the holder class.
 */
using System.Drawing;
using Microsoft.VisualBasic.CompilerServices;

namespace Torlavo.lib.Impression
{
    internal sealed partial class Mdl_Divers_impression
    {
        internal partial class C_AMZ98_Colonnes
        {
            /// <summary>
            /// This explicit static constructor fills the column-name fields of this partial class.
            /// Because the class declares a static constructor, the runtime runs it exactly once,
            /// just before the first access to any static member of C_AMZ98_Colonnes. Classes below
            /// that use only field initializers may instead be initialized at any earlier point the
            /// runtime picks.
            /// </summary>
            static C_AMZ98_Colonnes()
            {
                // The assignments run top to bottom in one pass, so by the time any caller reads a
                // column name all of them already hold the texts below.
                Col_num_ZPSO = Conversions.ToString("ZPSO");
                Col_description_detail = Conversions.ToString("Description détaillée zone de suspicion");
                Col_description_Complete = Conversions.ToString("Description Complète");
                Col_Conclusion_Justification = Conversions.ToString("Conclusion Justification");
                Col_Etat_conservation = Conversions.ToString("Etat de conservation");
                Col_Photo = Conversions.ToString("Photos");
                Col_MatPrelvtPhoto = Conversions.ToString("Matériau Photo");
                Col_Alerte = Conversions.ToString("Alerte");
                Col_Local = Conversions.ToString("Local");
                Col_Zone = Conversions.ToString("Zone");
                Col_PieceLocal = Conversions.ToString("Pièce/Locaux");
                Col_EtageLocal = Conversions.ToString("Niveau/Etage");
                Col_NumPrelevement = Conversions.ToString("Matériaux");
                Col_Resultats = Conversions.ToString("Résultats");
                Col_SimpleDescription = Conversions.ToString("Description");
                Col_PrelevementComLabo = Conversions.ToString("Prelevement_Com_Labo");
                Col_Descript_Ope_Labo = Conversions.ToString("Descrip_Ope_Labo");
                Col_Surface_MatEtUnite = Conversions.ToString("Quantification");
                Col_Quantification = Conversions.ToString("Unit");
                Col_Surface_Piece = Conversions.ToString("Surface_matériau (Le cas échéant)");
                Col_Croquis = Conversions.ToString("Plans");
                Col_Composant_Partie = Conversions.ToString("Ouvrage");
                Col_Composant = Conversions.ToString("Composant");
                Col_Partie = Conversions.ToString("Partie");
                Col_Local_Zone = Conversions.ToString("Local / Zone");
                Col_NumLocPrelevement = Conversions.ToString("Num_Loc_Prelevement");
            }
        }

        /// <summary>
        /// Holds three short code strings, "AA", "PA" and "INC", as separate static fields. Nothing
        /// in this class ties them to each other, orders them or validates input against them.
        /// </summary>
        internal class C_AMZ98_Code_Amiamte
        {
            public static string AmZ_98AA = Conversions.ToString("AA");

            public static string AmZ_98PA = Conversions.ToString("PA");

            public static string AmZ_98INC = Conversions.ToString("INC");
        }

        /// <summary>
        /// Eleven label texts, initialized in declaration order when the type is first initialized.
        /// The same names and texts also appear as fields of C_TER99_Code_TermiteParasite, but they
        /// are separate fields, so reassigning one here leaves the other class unchanged.
        /// </summary>
        internal class C_Ams99_Code_AmianteStrat
        {
            /// <summary>
            /// Each text in this group ends in a closing typographic quote character that is part
            /// of the stored value. Any exact comparison against these fields must include that
            /// character.
            /// </summary>
            public static string TerCConst = Conversions.ToString("Totalement accessible, absence de pénétration”");

            public static string TerNTer = Conversions.ToString("Totalement accessible, Trace(s) ancienne(s) d’activité biologique active”");

            public static string TerCPos_Ter = Conversions.ToString("Totalement inaccessible, trace(s) d’activité biologique active”");

            public static string TerCPos_Par = Conversions.ToString("Partiellement accessible, trace(s) d’activité biologique active”");

            public static string TerCPos_Champ = Conversions.ToString("Champ de prospection. Localisation des traces ou indices d’infestation”");

            public static string TerCNeg_Ter = Conversions.ToString("Totalement inaccessible, présence ou absence de traces d’activité biologique suspecte”");

            public static string TerCNeg_Par = Conversions.ToString("Partiellement accessible, présence ou absence de trace(s) d’activité biologique suspecte”");

            public static string TerCNeg_Champ = Conversions.ToString("Champ de prospection dépourvu de traces suspectes”");

            public static string TerCInt = Conversions.ToString("Intérieur”");

            public static string TerCExt = Conversions.ToString("Extérieur”");

            public static string TerCPasSepNiveau = Conversions.ToString("Sans sepcification de niveau.”");
        }

        /// <summary>
        /// Column names arranged as inspection status flags (A_Inspecter, Non_Inspecte,
        /// Partiellement_Inspecte, SO), component and part columns, a sample count, and paired
        /// ACB/SSB columns for location, type and extra description.
        /// </summary>
        internal class C_Ams99_Colonnes
        {
            public static string Col_A_Inspecter = Conversions.ToString("A_Inspecter");

            public static string Col_Non_Inspecte = Conversions.ToString("Non_Inspecte");

            public static string Col_Partiellement_Inspecte = Conversions.ToString("Partiellement_Inspecte");

            public static string Col_SO = Conversions.ToString("SO");

            public static string Col_Composant_Partie = Conversions.ToString("Ouvrages");

            public static string Col_Composant = Conversions.ToString("Composant");

            public static string Col_PartieInspectee = Conversions.ToString("Partie_Inspectee");

            public static string Col_Justification = Conversions.ToString("Justification");

            public static string Col_Nbre_Prelevement = Conversions.ToString("Nbre_Prelevements");

            /// <summary>
            /// The ACB and SSB columns come in matched pairs (location, type, description), so code
            /// that adds a column for one side needs the matching entry for the other to keep the
            /// pairs aligned.
            /// </summary>
            public static string Col_localisation_ACB = Conversions.ToString("Lieu_Localisation_ACB");

            public static string Col_localisation_SSB = Conversions.ToString("Lieu_Localisation_SSB");

            public static string Col_Type_ACB = Conversions.ToString("Type_ACB");

            public static string Col_Type_SSB = Conversions.ToString("Type_SSB");

            public static string Col_Description_ACB = Conversions.ToString("Description_Supp_ACB");

            public static string Col_Description_SSB = Conversions.ToString("Description_Supp_SSB");
        }

        /// <summary>
        /// Column names for billing rows: product name and code, invoice number, quantity, order
        /// reference, discount, unit prices HT and TTC, tax rate, and the three totals below.
        /// </summary>
        internal class C_Fa099_Colonnes
        {
            public static string Col_Nomproduit = Conversions.ToString("Nomproduit");

            public static string Col_Num_facturation = Conversions.ToString("Num_facturation");

            public static string Col_PrixUnitaireTTC = Conversions.ToString("PrixUnitaireTTC");

            public static string Col_PrixUnitaireHT = Conversions.ToString("PrixUnitaireHT");

            public static string Col_CodeProduit = Conversions.ToString("CodeProduit");

            public static string Col_Quantite = Conversions.ToString("Quantite");

            public static string Col_RéfCommande = Conversions.ToString("RéfCommande");

            public static string Col_Remise = Conversions.ToString("Remise");

            public static string Col_TauxTVA = Conversions.ToString("TauxTVA");

            /// <summary>
            /// The three totals are distinct keys, total_HT, total_TTC and total_TVA; nothing in
            /// this class computes one from another.
            /// </summary>
            public static string Col_total_HT = Conversions.ToString("total_HT");

            public static string Col_total_TTC = Conversions.ToString("total_TTC");

            public static string Col_total_TVA = Conversions.ToString("total_TVA");
        }

        /// <summary>
        /// Small holder that pairs a usage text with an Image. Unlike the classes around it, it is
        /// instantiated, and its two fields are set only through the constructor below.
        /// </summary>
        internal class Rapport_DTT_DPE_2020_page3_Montants_et_conso_utilisation
        {
            internal string usage;

            internal Image icone_energie;

            /// <summary>
            /// Stores both arguments as given, with no null check, so either field may end up null.
            /// Since Image is a reference type, the field refers to the same Image object the
            /// caller passed; disposing that object through either reference disposes it for both.
            /// </summary>
            public Rapport_DTT_DPE_2020_page3_Montants_et_conso_utilisation(string _usage, Image _icone_energie)
            {
                usage = _usage;
                icone_energie = _icone_energie;
            }
        }

        /// <summary>
        /// Repeats the eleven texts of C_Ams99_Code_AmianteStrat under the same field names and
        /// adds TerCCouleurAmiante, giving twelve fields in all.
        /// </summary>
        internal class C_TER99_Code_TermiteParasite
        {
            public static string TerCConst = Conversions.ToString("Totalement accessible, absence de pénétration”");

            public static string TerNTer = Conversions.ToString("Totalement accessible, Trace(s) ancienne(s) d’activité biologique active”");

            public static string TerCPos_Ter = Conversions.ToString("Totalement inaccessible, trace(s) d’activité biologique active”");

            public static string TerCPos_Par = Conversions.ToString("Partiellement accessible, trace(s) d’activité biologique active”");

            public static string TerCPos_Champ = Conversions.ToString("Champ de prospection. Localisation des traces ou indices d’infestation”");

            public static string TerCNeg_Ter = Conversions.ToString("Totalement inaccessible, présence ou absence de traces d’activité biologique suspecte”");

            public static string TerCNeg_Par = Conversions.ToString("Partiellement accessible, présence ou absence de trace(s) d’activité biologique suspecte”");

            public static string TerCNeg_Champ = Conversions.ToString("Champ de prospection dépourvu de traces suspectes”");

            public static string TerCInt = Conversions.ToString("Intérieur”");

            public static string TerCExt = Conversions.ToString("Extérieur”");

            public static string TerCPasSepNiveau = Conversions.ToString("Sans sepcification de niveau.”");

            /// <summary>
            /// The one text in this class without the trailing quote character, and the one field
            /// not shared with C_Ams99_Code_AmianteStrat.
            /// </summary>
            public static string TerCCouleurAmiante = Conversions.ToString("Présence d'Amiante");
        }

        /// <summary>
        /// Column names in which most result-related columns form three parallel sets with the
        /// suffixes _Ter, _Par and _Champ. The sets cover sondage traces, traces, results, standard
        /// results, regulatory conclusion and technical rules, plus general localisation, ouvrage,
        /// description, photo and plan columns.
        /// </summary>
        internal class C_TER99_Colonnes
        {
            public static string Col_Localisation = Conversions.ToString("Localisation");

            public static string Col_Ouvrages = Conversions.ToString("Ouvrages");

            public static string Col_1_Ouvrages = Conversions.ToString("1_Ouvrages");

            public static string Col_2_Ouvrages = Conversions.ToString("2_Ouvrages");

            public static string Col_Sondage = Conversions.ToString("Sondage");

            public static string Col_Infos_Sup = Conversions.ToString("Infos_Sup");

            public static string Col_Obs_Infos_Sup = Conversions.ToString("Obs_sur_Infos_Sup");

            public static string Col_Description = Conversions.ToString("Description");

            public static string Col_Compl_Description = Conversions.ToString("Compl_Description");

            public static string Col_Photo = Conversions.ToString("Photos");

            public static string Col_Croquis = Conversions.ToString("Plans");

            /// <summary>
            /// The three Sondage trace columns share a common prefix and differ only in the suffix;
            /// the _Ter and _Par texts are identical apart from that suffix.
            /// </summary>
            public static string Col_Sodage_Trace_Ter = Conversions.ToString("Sondage_enregistrement contre ouvrage présence d’indicies _type_Ter");

            public static string Col_Sodage_Trace_Par = Conversions.ToString("Sondage_enregistrement contre ouvrage présence d’indicies _type_Par");

            public static string Col_Sodage_Trace_Champ = Conversions.ToString("Sondage_Champ de prospection. Localisation des traces ou indices d’infestation_type_Champ");

            /// <summary>
            /// This column and Col_Resultats_2_Champ_Par form a separate two-column set carrying
            /// the _type_2champs_Par and _Champ_type_2champs_Par endings, outside the three
            /// parallel sets.
            /// </summary>
            public static string Col_Sodage_Trace_2_Champ_Par = Conversions.ToString("Sondage_Champ de prospection. Localisation des traces ou indices d’infestation_type_2champs_Par");

            public static string Col_Resultats_2_Champ_Par = Conversions.ToString("Résultats_Champ_type_2champs_Par");

            public static string Col_TracesTer = Conversions.ToString("Traces_type_Ter");

            public static string Col_TracesPar = Conversions.ToString("Traces_type_Par");

            public static string Col_TracesChamp = Conversions.ToString("Traces_type_Champ");

            public static string Col_ResultatsTer = Conversions.ToString("Résultats_Ter");

            public static string Col_ResultatsPar = Conversions.ToString("Résultats_Par");

            public static string Col_ResultatsChamp = Conversions.ToString("Résultats_Champ");

            public static string Col_ResultatsNormeTer = Conversions.ToString("Résultats_Norme_Ter");

            public static string Col_ResultatsNormePar = Conversions.ToString("Résultats_Norme_Par");

            public static string Col_ResultatsNormeChamp = Conversions.ToString("Résultats_Norme_Champ");

            /// <summary>
            /// As with the result columns, a new category would need one field per suffix (_Ter,
            /// _Par, _Champ) here and in the technical-rule columns to keep the three sets the same
            /// size.
            /// </summary>
            public static string Col_Conclusion_Regl_Ter = Conversions.ToString("Conclusion_règlementaire_Ter");

            public static string Col_Conclusion_Regl_Par = Conversions.ToString("Conclusion_règlementaire_Par");

            public static string Col_Conclusion_Regl_Champ = Conversions.ToString("Conclusion_règlementaire_Champ");

            public static string Col_RTTer = Conversions.ToString("Regles_techniques_Ter");

            public static string Col_RTPar = Conversions.ToString("Regles_techniques_Par");

            public static string Col_RTChamp = Conversions.ToString("Regles_techniques_Champ");
        }

        /// <summary>
        /// Four label texts, each with the trailing typographic quote stored as part of the string:
        /// three "no trace found" variants for the _Ter, _Par and _Champ cases, and one exterior
        /// label.
        /// </summary>
        internal class C_TER98_Code_TermiteParasite
        {
            public static string TerCPas_Ter = Conversions.ToString("Pas de traces de galeries”");

            public static string TerCPas_Par = Conversions.ToString("Pas d’indices détectés”");

            public static string TerCPas_Champ = Conversions.ToString("Absence d’indice détectés”");

            public static string TerCOuiExt = Conversions.ToString("A l’extérieur”");
        }

        /// <summary>
        /// Four column names; each text matches the one of the same field name in C_TER99_Colonnes,
        /// but they are separate fields with separate storage.
        /// </summary>
        internal class C_TER98_Colonnes
        {
            /// <summary>
            /// Reassigning Col_Localisation here does not change C_TER99_Colonnes.Col_Localisation,
            /// even though both start with the same text.
            /// </summary>
            public static string Col_Localisation = Conversions.ToString("Localisation");

            public static string Col_Ouvrages = Conversions.ToString("Ouvrages");

            public static string Col_Description = Conversions.ToString("Description");

            public static string Col_Photo = Conversions.ToString("Photos");
        }

        /// <summary>
        /// Eleven column names: a result column, four recommendation columns, comment name, detail
        /// and title columns, a cost column, and photo and local columns.
        /// </summary>
        internal class C_HInsComents_099_Colonnes
        {
            public static string Col_Resultat = Conversions.ToString("Résultats");

            /// <summary>
            /// The field names and their texts differ here (Improvement maps to
            /// Réduire_Deteriorations, Positiv to Eviter_Moisissures), so code using these fields
            /// reads the French text, not a value shaped like the field name.
            /// </summary>
            public static string Col_R_Improvement = Conversions.ToString("Réduire_Deteriorations");

            public static string Col_R_Positiv = Conversions.ToString("Eviter_Moisissures");

            public static string Col_R_Monitor = Conversions.ToString("Surveillance_Entretien");

            public static string Col_R_Repare = Conversions.ToString("Réparation");

            /// <summary>
            /// Commentaires, Détails commentaires and Titre are three distinct keys;
            /// Col_Titre_Details and Col_Details do not share a value.
            /// </summary>
            public static string Col_Nom_Commentaires = Conversions.ToString("Commentaires");

            public static string Col_Details = Conversions.ToString("Détails commentaires");

            public static string Col_Titre_Details = Conversions.ToString("Titre");

            public static string Col_Couts = Conversions.ToString("Coûts");

            /// <summary>
            /// The Photos text is the same in C_AMZ98_Colonnes, C_TER99_Colonnes and
            /// C_TER98_Colonnes, each held in its own field.
            /// </summary>
            public static string Col_Photo = Conversions.ToString("Photos");

            public static string Col_Local = Conversions.ToString("Local");
        }
    }
}
