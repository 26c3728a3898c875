/*
 * Holds the display labels for each state a case file can be in, with one static string field per
 * state and language: French, US English and Spanish, each set covering the same 18 states. A
 * label is reached by its field name, where the stem names the state and the suffix (_FR, _US or
 * _ES) names the language, so code picking a language swaps the suffix rather than looking
 * anything up. The fields are plain static strings, not const or readonly. They are set once when
 * the class is first used, and any code with access can reassign them for the whole process.
 */
using System.Windows.Forms;

namespace Torlavo.Virtualisation
{
    /// <summary>
    /// The class has no access modifier, so it is internal to the assembly, which also limits how
    /// far the two public fields below can reach.
    /// </summary>
    class C_Traduction_Etat_Dossier
    {
        /// <summary>
        /// French labels. Each state here has a same-stem counterpart in the US and Spanish blocks
        /// below, so adding a state means adding three fields.
        /// </summary>
        internal static string Var_Urgent_FR = "Urgent";
        internal static string Var_ADeviser_FR = "À Deviser";
        internal static string Var_Devis_FR = "Devis"; // devis Envoye
        internal static string Var_Devis_confirme_FR = "Devis confirmé"; // le client a confirmé le devis
        internal static string Var_RDV_Pris_FR = "RDV Pris";
        internal static string Var_AnalyseLaboratoire_FR = "Analyse laboratoire";
        internal static string Var_Diag_en_cours_FR = "Diag en cours";
        internal static string Var_Diag_en_attente_FR = "Diag en attente";

        /// <summary>
        /// Declared public, unlike its neighbours, though the internal class still keeps it inside
        /// the assembly.
        /// </summary>
        public static string Var_Administratif_a_terminer_FR = "Administratif à terminer";
        internal static string Var_Rdv_a_reprogrammer_FR = "RDV à reprogrammer";
        internal static string Var_Rapport_en_edition_FR = "Rapport en édition";
        internal static string Var_Rapport_imprime_FR = "Rapport imprimé";
        internal static string Var_Facturation_en_cours_FR = "Facturation en cours";
        internal static string Var_Paiement_en_attente_FR = "Paiement en attente";
        internal static string Var_Rapport_envoye_FR = "Rapport envoyé";
        /// <summary>
        /// Also public. This and the administrative label are the only French labels with the wider
        /// modifier.
        /// </summary>
        public static string Var_Dossier_clos_FR = "Dossier clos";
        internal static string Var_Mission_annulee_FR = "Mission annulée";
        internal static string Var_Diag_annule_FR = "Diag annulé";

//***************************** us
        internal static string Var_Urgent_US = "Urgent";
        /// <summary>
        /// The value ends with a space, which stays part of the string wherever it is shown or
        /// compared. This block lists the state before the "to quote" one, unlike the French block,
        /// which has no effect because fields are read by name.
        /// </summary>
        internal static string Var_Devis_US = "Devis ";
        internal static string Var_ADeviser_US = "To design";
        internal static string Var_Devis_confirme_US = "Confirmed quote";
        internal static string Var_RDV_Pris_US = "Appointment";
        internal static string Var_AnalyseLaboratoire_US = "Laboratory analysis";
        internal static string Var_Diag_en_cours_US = "Diag in progress";
        internal static string Var_Administratif_a_terminer_US = "Administrative matters to be completed";
        internal static string Var_Diag_en_attente_US = "Diag pending";
        internal static string Var_Rdv_a_reprogrammer_US = "Rendezvous to be rescheduled";
        internal static string Var_Rapport_en_edition_US = "Report being edited";
        internal static string Var_Rapport_imprime_US = "Printed report";
        internal static string Var_Facturation_en_cours_US = "Billing in progress";
        internal static string Var_Paiement_en_attente_US = "Payment pending";
        internal static string Var_Rapport_envoye_US = "Report sent";
        internal static string Var_Dossier_clos_US = "File closed";
        internal static string Var_Mission_annulee_US = "Mission cancelled";
        internal static string Var_Diag_annule_US = "Diag cancelled";
//******************* spanish
        internal static string Var_Urgent_ES = "Urgente";
        /// <summary>
        /// Spanish labels, one per state, matching the French and US stems field for field.
        /// </summary>
        internal static string Var_ADeviser_ES = "Por diseñar";
        internal static string Var_Devis_ES = "Presupuestar";
        internal static string Var_Devis_confirme_ES = "Cotización confirmada";
        internal static string Var_RDV_Pris_ES = "Cita tomada";
        internal static string Var_AnalyseLaboratoire_ES = "Análisis de laboratorio";
        internal static string Var_Diag_en_cours_ES = "Diag en desarrollo";
        internal static string Var_Diag_en_attente_ES = "Diag pendiente";
        internal static string Var_Administratif_a_terminer_ES = "Administrativo a completar";
        internal static string Var_Rdv_a_reprogrammer_ES = "Cita a reprogramar";
        internal static string Var_Rapport_en_edition_ES = "Informe en edición";
        internal static string Var_Rapport_imprime_ES = "Informe impreso";
        internal static string Var_Facturation_en_cours_ES = "Facturación en proceso";
        internal static string Var_Paiement_en_attente_ES = "Pago en espera";
        internal static string Var_Rapport_envoye_ES = "Informe enviado";
        internal static string Var_Dossier_clos_ES = "Expediente cerrado";
        internal static string Var_Mission_annulee_ES = "Misión cancelada";
        /// <summary>
        /// Like every label here, this one can be reassigned at run time, and all readers of the
        /// field then see the new text.
        /// </summary>
        internal static string Var_Diag_annule_ES = "Diag cancelado";
    }
}
