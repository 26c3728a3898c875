/*
 * Maps the internal keys of a state to their French labels. Each public static string copies one
 * *_FR value from C_Traduction_Etat_Dossier when the class is first initialised. The two
 * Transformer methods each switch on a trimmed key and return the matching field. Both methods
 * hold the same eighteen keys and return the same fields, so a key added to one must also be added
 * to the other to keep them in step.
 */
using System;
using Microsoft.VisualBasic;

using System.Windows.Forms;

using Torlavo.EasterEgg;
using Torlavo.Fonction_Communes;
using Torlavo.Torlavo_User;

namespace Torlavo.Virtualisation
{
    /// <summary>
    /// Holds no instance state: every member is static and is reached through the class name, as
    /// the methods do with C_Etat_Dossier.Urgent and the rest.
    /// </summary>
    public class C_Etat_Dossier
    {
        /// <summary>
        /// Initialisers run in textual order the first time the class is touched, and each reads
        /// its source value once, so a later change to C_Traduction_Etat_Dossier is not seen here.
        /// A reassignment of these public fields is seen by both methods, because they read the
        /// fields at call time.
        /// </summary>
        public static string Urgent = C_Traduction_Etat_Dossier.Var_Urgent_FR;
        public static string ADeviser = C_Traduction_Etat_Dossier.Var_ADeviser_FR;
        public static string Devis = C_Traduction_Etat_Dossier.Var_Devis_FR;
        /// <summary>
        /// The key for this field is Devis_Confirme with a capital C, so passing the field name
        /// Devis_confirme to either method returns null.
        /// </summary>
        public static string Devis_confirme = C_Traduction_Etat_Dossier.Var_Devis_confirme_FR;
        public static string RDV_Pris = C_Traduction_Etat_Dossier.Var_RDV_Pris_FR;
        public static string Diag_en_cours = C_Traduction_Etat_Dossier.Var_Diag_en_cours_FR;
        /// <summary>
        /// The field is spelt AnalseLaboratoire, while the key both methods accept is
        /// AnalyseLaboratoire; callers pass the key spelling, and code reading the field must use
        /// this one.
        /// </summary>
        public static string AnalseLaboratoire = C_Traduction_Etat_Dossier.Var_AnalyseLaboratoire_FR;
        public static string Diag_en_attente = C_Traduction_Etat_Dossier.Var_Diag_en_attente_FR;
        public static string Administratif_a_terminer = C_Traduction_Etat_Dossier.Var_Administratif_a_terminer_FR;
        public static string Rdv_a_reprogrammer = C_Traduction_Etat_Dossier.Var_Rdv_a_reprogrammer_FR;
        public static string Rapport_en_edition = C_Traduction_Etat_Dossier.Var_Rapport_en_edition_FR;
        public static string Rapport_imprime = C_Traduction_Etat_Dossier.Var_Rapport_imprime_FR;
        public static string Facturation_en_cours = C_Traduction_Etat_Dossier.Var_Facturation_en_cours_FR;
        public static string Paiement_en_attente = C_Traduction_Etat_Dossier.Var_Paiement_en_attente_FR;
        public static string Rapport_envoye = C_Traduction_Etat_Dossier.Var_Rapport_envoye_FR;
        public static string Dossier_clos = C_Traduction_Etat_Dossier.Var_Dossier_clos_FR;
        public static string Mission_annulee = C_Traduction_Etat_Dossier.Var_Mission_annulee_FR;
        public static string Diag_annule = C_Traduction_Etat_Dossier.Var_Diag_annule_FR;

        /// <summary>
        /// Returns the label field for a key, or null. The key is coalesced to an empty string and
        /// trimmed before the switch, so null, empty and blank input all reach the default, and
        /// matching is exact and case-sensitive. Example: "  RDV_Pris " trims to RDV_Pris and
        /// returns C_Etat_Dossier.RDV_Pris, while "rdv_pris" returns null.
        /// </summary>
        public static string Transformer_champ_To_FR(string _Champs)
        {
            // Starts as null, so any key outside the cases leaves null as the result.
            string Transformer_champ_To_FR = (string)null;
            // The ?? guard comes before Trim because calling Trim on a null string would throw.
            switch ((_Champs ?? "").Trim())
            {
                case "Urgent":
                    {
                        Transformer_champ_To_FR = C_Etat_Dossier.Urgent;
                        break;
                    }

                case "ADeviser":
                    {
                        Transformer_champ_To_FR = C_Etat_Dossier.ADeviser;
                        break;
                    }

                case "Devis":
                    {
                        Transformer_champ_To_FR = C_Etat_Dossier.Devis;
                        break;
                    }

                case "Devis_Confirme":
                    {
                        Transformer_champ_To_FR = C_Etat_Dossier.Devis_confirme;
                        break;
                    }

                case "RDV_Pris":
                    {
                        Transformer_champ_To_FR = C_Etat_Dossier.RDV_Pris;
                        break;
                    }

                case "Diag_en_cours":
                    {
                        Transformer_champ_To_FR = C_Etat_Dossier.Diag_en_cours;
                        break;
                    }

                case "AnalyseLaboratoire":
                    {
                        Transformer_champ_To_FR = C_Etat_Dossier.AnalseLaboratoire;
                        break;
                    }

                case "Diag_en_attente":
                    {
                        Transformer_champ_To_FR = C_Etat_Dossier.Diag_en_attente;
                        break;
                    }

                case "Administratif_a_terminer":
                    {
                        Transformer_champ_To_FR = C_Etat_Dossier.Administratif_a_terminer;
                        break;
                    }

                case "Rdv_a_reprogrammer":
                    {
                        Transformer_champ_To_FR = C_Etat_Dossier.Rdv_a_reprogrammer;
                        break;
                    }

                case "Rapport_en_edition":
                    {
                        Transformer_champ_To_FR = C_Etat_Dossier.Rapport_en_edition;
                        break;
                    }

                case "Rapport_imprime":
                    {
                        Transformer_champ_To_FR = C_Etat_Dossier.Rapport_imprime;
                        break;
                    }

                case "Facturation_en_cours":
                    {
                        Transformer_champ_To_FR = C_Etat_Dossier.Facturation_en_cours;
                        break;
                    }

                case "Paiement_en_attente":
                    {
                        Transformer_champ_To_FR = C_Etat_Dossier.Paiement_en_attente;
                        break;
                    }

                case "Rapport_envoye":
                    {
                        Transformer_champ_To_FR = C_Etat_Dossier.Rapport_envoye;
                        break;
                    }

                case "Dossier_clos":
                    {
                        Transformer_champ_To_FR = C_Etat_Dossier.Dossier_clos;
                        break;
                    }

                case "Mission_annulee":
                    {
                        Transformer_champ_To_FR = C_Etat_Dossier.Mission_annulee;
                        break;
                    }

                case "Diag_annule":
                    {
                        Transformer_champ_To_FR = C_Etat_Dossier.Diag_annule;
                        break;
                    }
                // Null, blank and unlisted keys land here and leave the result null, so callers
                // must check it before using the label.
                default:
                    {
                        break;
                    }
            }
            // Returns whatever the switch left: the shared field's current string reference, or
            // null.
            return Transformer_champ_To_FR;
        }

        /// <summary>
        /// Same mapping as Transformer_champ_To_FR, also returning the same *_FR labels, with the
        /// same key list, including Devis_Confirme.
        /// </summary>
        public static string Transformer_champ_To_Traduction(string _Champs)
        {
            string Transformer_champ_To_Traduction = (string)null;
            // As in Transformer_champ_To_FR, null becomes empty before trimming, and case must
            // match exactly, so a lower-case key also falls to the default.
            switch ((_Champs ?? "").Trim())
            {
                case "Urgent":
                    {
                        Transformer_champ_To_Traduction = C_Etat_Dossier.Urgent;
                        break;
                    }

                case "ADeviser":
                    {
                        Transformer_champ_To_Traduction = C_Etat_Dossier.ADeviser;
                        break;
                    }

                case "Devis":
                    {
                        Transformer_champ_To_Traduction = C_Etat_Dossier.Devis;
                        break;
                    }

                case "Devis_Confirme":
                    {
                        Transformer_champ_To_Traduction = C_Etat_Dossier.Devis_confirme;
                        break;
                    }

                case "RDV_Pris":
                    {
                        Transformer_champ_To_Traduction = C_Etat_Dossier.RDV_Pris;
                        break;
                    }

                case "Diag_en_cours":
                    {
                        Transformer_champ_To_Traduction = C_Etat_Dossier.Diag_en_cours;
                        break;
                    }

                case "AnalyseLaboratoire":
                    {
                        Transformer_champ_To_Traduction = C_Etat_Dossier.AnalseLaboratoire;
                        break;
                    }

                case "Diag_en_attente":
                    {
                        Transformer_champ_To_Traduction = C_Etat_Dossier.Diag_en_attente;
                        break;
                    }

                case "Administratif_a_terminer":
                    {
                        Transformer_champ_To_Traduction = C_Etat_Dossier.Administratif_a_terminer;
                        break;
                    }

                case "Rdv_a_reprogrammer":
                    {
                        Transformer_champ_To_Traduction = C_Etat_Dossier.Rdv_a_reprogrammer;
                        break;
                    }

                case "Rapport_en_edition":
                    {
                        Transformer_champ_To_Traduction = C_Etat_Dossier.Rapport_en_edition;
                        break;
                    }

                case "Rapport_imprime":
                    {
                        Transformer_champ_To_Traduction = C_Etat_Dossier.Rapport_imprime;
                        break;
                    }

                case "Facturation_en_cours":
                    {
                        Transformer_champ_To_Traduction = C_Etat_Dossier.Facturation_en_cours;
                        break;
                    }

                case "Paiement_en_attente":
                    {
                        Transformer_champ_To_Traduction = C_Etat_Dossier.Paiement_en_attente;
                        break;
                    }

                case "Rapport_envoye":
                    {
                        Transformer_champ_To_Traduction = C_Etat_Dossier.Rapport_envoye;
                        break;
                    }

                case "Dossier_clos":
                    {
                        Transformer_champ_To_Traduction = C_Etat_Dossier.Dossier_clos;
                        break;
                    }

                case "Mission_annulee":
                    {
                        Transformer_champ_To_Traduction = C_Etat_Dossier.Mission_annulee;
                        break;
                    }

                case "Diag_annule":
                    {
                        Transformer_champ_To_Traduction = C_Etat_Dossier.Diag_annule;
                        break;
                    }
                // An unknown key yields null.
                default:
                    {
                        break;
                    }
            }
            // The caller gets the same string object the field holds, or null.
            return Transformer_champ_To_Traduction;
        }

    }
}
