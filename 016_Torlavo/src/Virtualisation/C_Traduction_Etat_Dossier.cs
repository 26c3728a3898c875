/*
 * Holds the display labels of 18 file states in three languages (French, US English and Spanish)
 * as static strings, one field per state and language, all filled by the static constructor. A
 * caller picks a label by reading the field that pairs a state name with a language suffix, so
 * choosing the language is left to the caller. The runtime runs the static constructor before the
 * first access to any static field, so readers never see these fields unset.
 */
using Torlavo.Virtualisation;

namespace Torlavo.Virtualisation
{
    /// <summary>
    /// Holds data only through static members, so an instance adds nothing that the static fields
    /// don't already give.
    /// </summary>
    public class C_Traduction_Etat_Dossier
    {
        /// <summary>
        /// French labels, one per state. The same 18 state names recur with the _US and _ES
        /// suffixes below, so adding a state means declaring one field in each group and adding one
        /// assignment per language in the static constructor.
        /// </summary>
        internal static string Var_Urgent_FR;
        internal static string Var_ADeviser_FR;
        internal static string Var_Devis_FR;
        internal static string Var_Devis_confirme_FR;
        internal static string Var_RDV_Pris_FR;
        internal static string Var_AnalyseLaboratoire_FR;
        internal static string Var_Diag_en_cours_FR;
        internal static string Var_Diag_en_attente_FR;
        /// <summary>
        /// Public, unlike most of its neighbours, so this label and Var_Dossier_clos_FR can be read
        /// from outside the assembly, while the other labels are internal.
        /// </summary>
        public static string Var_Administratif_a_terminer_FR;
        internal static string Var_Rdv_a_reprogrammer_FR;
        internal static string Var_Rapport_en_edition_FR;
        internal static string Var_Rapport_imprime_FR;
        internal static string Var_Facturation_en_cours_FR;
        internal static string Var_Paiement_en_attente_FR;
        internal static string Var_Rapport_envoye_FR;
        public static string Var_Dossier_clos_FR;
        internal static string Var_Mission_annulee_FR;
        internal static string Var_Diag_annule_FR;

        /// <summary>
        /// English labels. The fields are declared in a different order from the French group
        /// (Var_Devis_US comes before Var_ADeviser_US). This has no effect, since each field is
        /// assigned by name.
        /// </summary>
        internal static string Var_Urgent_US;
        internal static string Var_Devis_US;
        internal static string Var_ADeviser_US;
        internal static string Var_Devis_confirme_US;
        internal static string Var_RDV_Pris_US;
        internal static string Var_AnalyseLaboratoire_US;
        internal static string Var_Diag_en_cours_US;
        internal static string Var_Administratif_a_terminer_US;
        internal static string Var_Diag_en_attente_US;
        internal static string Var_Rdv_a_reprogrammer_US;
        internal static string Var_Rapport_en_edition_US;
        internal static string Var_Rapport_imprime_US;
        internal static string Var_Facturation_en_cours_US;
        internal static string Var_Paiement_en_attente_US;
        internal static string Var_Rapport_envoye_US;
        internal static string Var_Dossier_clos_US;
        internal static string Var_Mission_annulee_US;
        internal static string Var_Diag_annule_US;

        /// <summary>
        /// Spanish labels, declared in the same order as the French group.
        /// </summary>
        internal static string Var_Urgent_ES;
        internal static string Var_ADeviser_ES;
        internal static string Var_Devis_ES;
        internal static string Var_Devis_confirme_ES;
        internal static string Var_RDV_Pris_ES;
        internal static string Var_AnalyseLaboratoire_ES;
        internal static string Var_Diag_en_cours_ES;
        internal static string Var_Diag_en_attente_ES;
        internal static string Var_Administratif_a_terminer_ES;
        internal static string Var_Rdv_a_reprogrammer_ES;
        internal static string Var_Rapport_en_edition_ES;
        internal static string Var_Rapport_imprime_ES;
        internal static string Var_Facturation_en_cours_ES;
        internal static string Var_Paiement_en_attente_ES;
        internal static string Var_Rapport_envoye_ES;
        internal static string Var_Dossier_clos_ES;
        internal static string Var_Mission_annulee_ES;
        internal static string Var_Diag_annule_ES;


        /// <summary>
        /// Runs once per application domain, before any static field is first read. None of the
        /// fields is readonly, so code in the assembly can assign one later, and that new text is
        /// what every later reader sees.
        /// </summary>
        static C_Traduction_Etat_Dossier()
        {
            // Var_Urgent gets the same text in all three languages, so a caller using this label
            // shows the same word whatever language it picks.
            Var_Urgent_FR = "Urgent";
            Var_ADeviser_FR = "A deviser";
            Var_Devis_FR = "Devis";
            Var_Devis_confirme_FR = "Devis confirmé";
            Var_RDV_Pris_FR = "RDV pris";
            Var_AnalyseLaboratoire_FR = "Analyse laboratoire";
            Var_Diag_en_cours_FR = "Diag en cours";
            Var_Diag_en_attente_FR = "Diag en attente";
            Var_Administratif_a_terminer_FR = "Administratif à terminer";
            Var_Rdv_a_reprogrammer_FR = "Rdv à reprogrammer";
            Var_Rapport_en_edition_FR = "Rapport en edition";
            Var_Rapport_imprime_FR = "Rapport imprimé";
            Var_Facturation_en_cours_FR = "Facturation en cours";
            Var_Paiement_en_attente_FR = "Paiement en attente";
            Var_Rapport_envoye_FR = "Rapport envoyé";
            Var_Dossier_clos_FR = "Dossier clos";
            Var_Mission_annulee_FR = "Mission annulée";
            Var_Diag_annule_FR = "Diag annulé";

            // These assignments follow the field declaration order of the US group, not the French
            // one. Because each assignment names its field, the order of these lines does not
            // matter.
            Var_Urgent_US = "Urgent";
            Var_Devis_US = "Quote";
            Var_ADeviser_US = "Quoting";
            Var_Devis_confirme_US = "Quote accepted";
            Var_RDV_Pris_US = "Appointment taken";
            Var_AnalyseLaboratoire_US = "Laboratory analysis";
            Var_Diag_en_cours_US = "Diagnostics ongoing";
            Var_Administratif_a_terminer_US = "Administration to end";
            Var_Diag_en_attente_US = "Diagnostics in progress";
            Var_Rdv_a_reprogrammer_US = "Schedule an appointment";
            Var_Rapport_en_edition_US = "Report being writted";
            Var_Rapport_imprime_US = "Report printed";
            Var_Facturation_en_cours_US = "Invoicing in progress";
            Var_Paiement_en_attente_US = "Payment pending";
            Var_Rapport_envoye_US = "Report sent";
            Var_Dossier_clos_US = "Financial Closure";
            Var_Mission_annulee_US = "Mission cancelled";
            Var_Diag_annule_US = "Diagnostics cancelled";

            // Spanish assignments, set last; a reader can't observe this order, since the whole
            // constructor finishes before any field is read.
            Var_Urgent_ES = "Urgent";
            Var_ADeviser_ES = "A presupuestar";
            Var_Devis_ES = "Presupuesto";
            Var_Devis_confirme_ES = "Presupuesto confirmado";
            Var_RDV_Pris_ES = "Cita concertada";
            Var_AnalyseLaboratoire_ES = "Análisis del laboratorio";
            Var_Diag_en_cours_ES = "Diagnósticos en curso";
            Var_Diag_en_attente_ES = "Diagnósticos pendientes";
            Var_Administratif_a_terminer_ES = "Administrativo a terminar";
            Var_Rdv_a_reprogrammer_ES = "Cita a reprogramar";
            Var_Rapport_en_edition_ES = "Informe en edición";
            Var_Rapport_imprime_ES = "Informe impreso";
            Var_Facturation_en_cours_ES = "Facturación en curso";
            Var_Paiement_en_attente_ES = "Pago pendiente";
            Var_Rapport_envoye_ES = "Informe enviado";
            Var_Dossier_clos_ES = "Expediente cerrado";
            Var_Mission_annulee_ES = "Misión cancelada";
            Var_Diag_annule_ES = "Diagnósticos anulados";
        }
 
    }
}
