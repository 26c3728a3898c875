/*
 * Holds the display labels for a file's workflow states in three languages: French, US English and
 * Spanish. Each state has one static string per language, named by a shared stem plus an _FR, _US
 * or _ES suffix. Code picks a label by choosing the field for the wanted state and language. The
 * class has no methods and no instance data, and every label is set when the type is first used.
 * Because the fields are neither const nor readonly, any code that can reach them may replace a
 * label at run time, and later readers then see the new text.
 */
namespace Torlavo.Virtualisation
{
    using Microsoft.VisualBasic;
    using System.Web;
    using System.IO;
    using System.Windows.Forms;
    using Torlavo;
    
/// <summary>
/// Instances would carry nothing, since every member is static.
/// </summary>
internal class C_Traduction_Etat_Dossier
    {
        /// <summary>
        /// French labels, 18 in all. The English and Spanish blocks below use the same 18 stems.
        /// </summary>
        internal static string Var_Urgent_FR = 
"Urgent";
        internal static string Var_ADeviser_FR = 
"A deviser";
        internal static string Var_Devis_FR = 
"Devis";
        internal static string Var_Devis_confirme_FR = 
"Devis confirmé";
        internal static string Var_RDV_Pris_FR = 
"RDV Pris";
        internal static string Var_AnalyseLaboratoire_FR = 
"Analyse Laboratoire";
        internal static string Var_Diag_en_cours_FR = 
"Diag en cours";
        internal static string Var_Diag_en_attente_FR = 
"Diag en attente";
        /// <summary>
        /// This field is public rather than internal, so it can be reached from outside the
        /// assembly too. Var_Dossier_clos_FR is the only other public label.
        /// </summary>
        public static string Var_Administratif_a_terminer_FR = 
"Administratif à terminer";
        internal static string Var_Rdv_a_reprogrammer_FR = 
"RDV à reprogrammer";
        internal static string Var_Rapport_en_edition_FR = 
"Rapport en édition";
        internal static string Var_Rapport_imprime_FR = 
"Imprimer le rapport";
        internal static string Var_Facturation_en_cours_FR = 
"Facturation en cours";
        internal static string Var_Paiement_en_attente_FR = 
"Paiement en attente";
        internal static string Var_Rapport_envoye_FR = 
"Rapport envoyé";
        public static string Var_Dossier_clos_FR = 
"Dossier clos";
        internal static string Var_Mission_annulee_FR = 
"Mission annulée";
        internal static string Var_Diag_annule_FR = 
"Diag annulé";
        /// <summary>
        /// US English labels. The stems come in a slightly different order from the French block:
        /// Devis comes before ADeviser, and Administratif_a_terminer comes before Diag_en_attente.
        /// Match labels by name, not by position.
        /// </summary>
        internal static string Var_Urgent_US = 
"Urgent";
        internal static string Var_Devis_US = 
"Quote";
        internal static string Var_ADeviser_US = 
"Quote to do";
        internal static string Var_Devis_confirme_US = 
"Quote validated";
        internal static string Var_RDV_Pris_US = 
"Appoint.taken";
        internal static string Var_AnalyseLaboratoire_US = 
"Lab. analysis";
        internal static string Var_Diag_en_cours_US = 
"Diag in progress";
        internal static string Var_Administratif_a_terminer_US = 
"Adm: to end";
        internal static string Var_Diag_en_attente_US = 
"Waiting diag";
        internal static string Var_Rdv_a_reprogrammer_US = 
"Appoint. to cancel";
        internal static string Var_Rapport_en_edition_US = 
"Report in edition";
        internal static string Var_Rapport_imprime_US = 
"Print report";
        internal static string Var_Facturation_en_cours_US = 
"Invoicing in progress";
        internal static string Var_Paiement_en_attente_US = 
"Waiting pmt";
        internal static string Var_Rapport_envoye_US = 
"Report sent";
        internal static string Var_Dossier_clos_US = 
"File closed";
        internal static string Var_Mission_annulee_US = 
"file cancelled";
        internal static string Var_Diag_annule_US = 
"Diag canceled";
        /// <summary>
        /// Spanish labels, in the same stem order as the French block.
        /// </summary>
        internal static string Var_Urgent_ES = 
"Urgente";
        internal static string Var_ADeviser_ES = 
"Presupuestar";
        internal static string Var_Devis_ES = 
"Presupuesto";
        internal static string Var_Devis_confirme_ES = 
"Presupuesto validado";
        internal static string Var_RDV_Pris_ES = 
"Cita tomada";
        internal static string Var_AnalyseLaboratoire_ES = 
"Análisis de laboratorio";
        internal static string Var_Diag_en_cours_ES = 
"Diag en curso";
        internal static string Var_Diag_en_attente_ES = 
"Diag en espera";
        internal static string Var_Administratif_a_terminer_ES = 
"Administrativo terminar";
        internal static string Var_Rdv_a_reprogrammer_ES = 
"Citas a reprogramar";
        internal static string Var_Rapport_en_edition_ES = 
"Informe en edición";
        internal static string Var_Rapport_imprime_ES = 
"Imprimir informe";
        internal static string Var_Facturation_en_cours_ES = 
"Facturación en curso";
        internal static string Var_Paiement_en_attente_ES = 
"Pago en espera";
        internal static string Var_Rapport_envoye_ES = 
"Informe enviado";
        internal static string Var_Dossier_clos_ES = 
"Archivo cerrado";
        internal static string Var_Mission_annulee_ES = 
"Archivo anulado";
        /// <summary>
        /// A new state needs one field per language with the same stem, so that each language keeps
        /// a label for every state.
        /// </summary>
        internal static string Var_Diag_annule_ES = 
"Diag cancelado";
    }
}
