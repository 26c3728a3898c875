namespace Torlavo.Virtualisation
{
    using System.ComponentModel.DataAnnotations;
    
    
    /// <summary>
    /// There are no comments for C_Z_Conclusions.
    /// </summary>
    public class C_Z_Conclusions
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

        /// <summary>
        /// There are no comments for Variable_resume_conclusion_termites in the schema.
        /// </summary>
        public string Variable_resume_conclusion_termites
        {
            // Each diagnostic type has its own summary string, null until assigned. An unassigned
            // summary cannot be told apart from a diagnostic type that was never set by looking at
            // this class alone.
            get;
            set;
        }
        
        /// <summary>
        /// There are no comments for Variable_resume_conclusion_autres_parasites in the schema.
        /// </summary>
        public string Variable_resume_conclusion_autres_parasites
        {
            // The properties have no attributes, so the imported DataAnnotations namespace puts no
            // validation rules on any of them.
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
            // Summary for the Carrez diagnostic. It sits beside the room surfaces held in
            // C_Z_Carrez_Details, but no code here ties the two together.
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
            // Names follow the lower- and mixed-case forms shown. Code that maps these members by
            // name, such as reflection or column binding, must use the exact spelling and casing.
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
            // This name is upper case, unlike the others, and must be matched exactly wherever
            // members are looked up by name.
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
            // This class has no base type and shares no interface with C_Z_Conclusions_Details.
            // Both declare the same summary properties, so values must be copied one member at a
            // time when moving between them.
            get;
            set;
        }
    }
}
