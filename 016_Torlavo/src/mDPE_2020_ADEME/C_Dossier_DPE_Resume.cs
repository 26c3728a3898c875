/*
 * Carries a summary of one DPE file. It holds the ADEME XML's MD5 and validation key, location,
 * construction year and date, energy and GES values with their classes, ADEME credentials, method
 * and engine versions, and a comment. Every value is a string auto-property. The empty constructor
 * sets nothing, so each starts null.
 */
using System.ComponentModel.DataAnnotations;

namespace Torlavo.mDPE_2020_ADEME
{
    public class C_Dossier_DPE_Resume
    {
        public C_Dossier_DPE_Resume()
        {
        }

        // Propriétés publiques
        public string xmlADEMEmd5 { get; set; }
        public string clefValidationCryptage { get; set; }
        public string code_postal { get; set; }
        public string commune { get; set; }
        public string annee_construction { get; set; }
        public string dpe_vierge { get; set; }
        /// <summary>
        /// The raw values are kept here, separate from their letter classes below.
        /// </summary>
        public string consommation_energie { get; set; }
        public string estimation_ges { get; set; }
        public string date_construction { get; set; }
        public string date_construction_enum { get; set; }
        public string ademe_identifiant { get; set; }
        public string ademe_password { get; set; }
        public string classe_consommation_energie { get; set; }
        public string classe_estimation_ges { get; set; }

        /// <summary>
        /// Version strings for the method, thermal study and each calculation engine.
        /// </summary>
        public string version_methode_dpe { get; set; }
        public string version_methode_etude_thermique { get; set; }
        public string version_moteur_Ademe { get; set; }
        public string version_moteur_TORLAVO { get; set; }
        public string version_moteur_Tribu { get; set; }

        public string commentaires { get; set; }

    }
}
