namespace Torlavo.Virtualisation
{
    using System.ComponentModel.DataAnnotations;
    
    
    /// <summary>
    /// There are no comments for C_Z_Conclusions_Details.
    /// </summary>
    public class C_Z_Conclusions_Details
    {
        
        private string _Variable_resume_conclusion_termites;
        
        private string _Variable_resume_conclusion_autres_parasites;
        
        private string _Variable_resume_conclusion_amiante;
        
        private string _Variable_resume_conclusion_carrez;
        
        private string _Variable_resume_conclusion_crep;
        
        private string _Variable_resume_conclusion_dpe;
        
        private string _Variable_resume_conclusion_gaz;
        
        private string _Variable_resume_conclusion_elec;
        
        private string _Variable_resume_conclusion_ernt;
        
        private string _Variable_resume_conclusion_Assainissement;
        
        private string _Variable_resume_conclusion_PTZ;
        
        private string _Variable_resume_conclusion_Piscine;
        
        private string _Variable_resume_conclusion_SRU;
        
        private string _Variable_resume_conclusion_RADON;
        
        private string _Variable_resume_conclusion_Ascenseur;
        
        private string _Variable_resume_conclusion_Robien;
        
        private string _Variable_resume_conclusion_EDL;
        
        private string _Variable_resume_conclusion_Incendie;
        
        private string _Variable_resume_conclusion_Handicape;
        
        private string _Variable_resume_conclusion_Infiltrometrie;
        
        private string _Variable_resume_conclusion_Pb_eau;
        
        private string _Lister_les_conclusions_du_rapport;
        
        private string _Resultat_amiante_FCFP_Dossier_amiante_rapport;
        
        private string _Resultat_amiante_Autres_Dossier_amiante_rapport;
        
        private string _Resultat_termites_Dossier;
        
        private string _Resultat_Appareil_CREP_Utilise;
        
        private string _Envoie_ADEME;

        /// <summary>
        /// There are no comments for Resultat_amiante_FCFP_Dossier_amiante_rapport in the schema.
        /// </summary>
        public string Resultat_amiante_FCFP_Dossier_amiante_rapport
        {
            // The four Resultat_ properties hold per-report result text that C_Z_Conclusions does
            // not carry. They are lost if a record is reduced to that class.
            get;
            set;
        }
        
        /// <summary>
        /// There are no comments for Resultat_amiante_Autres_Dossier_amiante_rapport in the schema.
        /// </summary>
        public string Resultat_amiante_Autres_Dossier_amiante_rapport
        {
            // Separate from the FCFP amiante result above. The two are not combined or checked
            // against each other here.
            get;
            set;
        }
        
        /// <summary>
        /// There are no comments for Resultat_termites_Dossier in the schema.
        /// </summary>
        public string Resultat_termites_Dossier
        {
            // Independent of Variable_resume_conclusion_termites. Setting one does not update the
            // other, so callers keep them consistent.
            get;
            set;
        }
        
        /// <summary>
        /// There are no comments for Resultat_Appareil_CREP_Utilise in the schema.
        /// </summary>
        public string Resultat_Appareil_CREP_Utilise
        {
            // Text naming the device used for the CREP diagnostic. No format is enforced.
            get;
            set;
        }
        
        /// <summary>
        /// There are no comments for Variable_resume_conclusion_termites in the schema.
        /// </summary>
        public string Variable_resume_conclusion_termites
        {
            // This summary and those below it repeat C_Z_Conclusions member for member, with the
            // same names and types. Keep both lists aligned when a diagnostic type is added or
            // renamed, or copies by name will skip it.
            get;
            set;
        }
        
        /// <summary>
        /// There are no comments for Variable_resume_conclusion_autres_parasites in the schema.
        /// </summary>
        public string Variable_resume_conclusion_autres_parasites
        {
            get;
            set;
        }
        
        /// <summary>
        /// There are no comments for Variable_resume_conclusion_amiante in the schema.
        /// </summary>
        public string Variable_resume_conclusion_amiante
        {
            get;
            set;
        }
        
        /// <summary>
        /// There are no comments for Variable_resume_conclusion_carrez in the schema.
        /// </summary>
        public string Variable_resume_conclusion_carrez
        {
            get;
            set;
        }
        
        /// <summary>
        /// There are no comments for Variable_resume_conclusion_crep in the schema.
        /// </summary>
        public string Variable_resume_conclusion_crep
        {
            get;
            set;
        }
        
        /// <summary>
        /// There are no comments for Variable_resume_conclusion_dpe in the schema.
        /// </summary>
        public string Variable_resume_conclusion_dpe
        {
            get;
            set;
        }
        
        /// <summary>
        /// There are no comments for Variable_resume_conclusion_gaz in the schema.
        /// </summary>
        public string Variable_resume_conclusion_gaz
        {
            get;
            set;
        }
        
        /// <summary>
        /// There are no comments for Variable_resume_conclusion_elec in the schema.
        /// </summary>
        public string Variable_resume_conclusion_elec
        {
            get;
            set;
        }
        
        /// <summary>
        /// There are no comments for Variable_resume_conclusion_ernt in the schema.
        /// </summary>
        public string Variable_resume_conclusion_ernt
        {
            get;
            set;
        }
        
        /// <summary>
        /// There are no comments for Variable_resume_conclusion_Assainissement in the schema.
        /// </summary>
        public string Variable_resume_conclusion_Assainissement
        {
            get;
            set;
        }
        
        /// <summary>
        /// There are no comments for Variable_resume_conclusion_PTZ in the schema.
        /// </summary>
        public string Variable_resume_conclusion_PTZ
        {
            get;
            set;
        }
        
        /// <summary>
        /// There are no comments for Variable_resume_conclusion_Piscine in the schema.
        /// </summary>
        public string Variable_resume_conclusion_Piscine
        {
            get;
            set;
        }
        
        /// <summary>
        /// There are no comments for Variable_resume_conclusion_SRU in the schema.
        /// </summary>
        public string Variable_resume_conclusion_SRU
        {
            get;
            set;
        }
        
        /// <summary>
        /// There are no comments for Variable_resume_conclusion_RADON in the schema.
        /// </summary>
        public string Variable_resume_conclusion_RADON
        {
            // Upper-case name, matched exactly wherever lookup is by name.
            get;
            set;
        }
        
        /// <summary>
        /// There are no comments for Variable_resume_conclusion_Ascenseur in the schema.
        /// </summary>
        public string Variable_resume_conclusion_Ascenseur
        {
            get;
            set;
        }
        
        /// <summary>
        /// There are no comments for Variable_resume_conclusion_Robien in the schema.
        /// </summary>
        public string Variable_resume_conclusion_Robien
        {
            get;
            set;
        }
        
        /// <summary>
        /// There are no comments for Variable_resume_conclusion_EDL in the schema.
        /// </summary>
        public string Variable_resume_conclusion_EDL
        {
            get;
            set;
        }
        
        /// <summary>
        /// There are no comments for Variable_resume_conclusion_Incendie in the schema.
        /// </summary>
        public string Variable_resume_conclusion_Incendie
        {
            get;
            set;
        }
        
        /// <summary>
        /// There are no comments for Variable_resume_conclusion_Handicape in the schema.
        /// </summary>
        public string Variable_resume_conclusion_Handicape
        {
            get;
            set;
        }
        
        /// <summary>
        /// There are no comments for Variable_resume_conclusion_Infiltrometrie in the schema.
        /// </summary>
        public string Variable_resume_conclusion_Infiltrometrie
        {
            get;
            set;
        }
        
        /// <summary>
        /// There are no comments for Variable_resume_conclusion_Pb_eau in the schema.
        /// </summary>
        public string Variable_resume_conclusion_Pb_eau
        {
            get;
            set;
        }
        
        /// <summary>
        /// There are no comments for Lister_les_conclusions_du_rapport in the schema.
        /// </summary>
        public string Lister_les_conclusions_du_rapport
        {
            // Holds the whole list of report conclusions as one string. Any separator between
            // entries is defined by the code that builds and splits it, not here.
            get;
            set;
        }
        
        /// <summary>
        /// There are no comments for Envoie_ADEME in the schema.
        /// </summary>
        public string Envoie_ADEME
        {
            // Whether the report was sent is kept as text, not bool. Readers must agree on which
            // strings mean sent, and null means the value was never assigned.
            get;
            set;
        }
    }
}
