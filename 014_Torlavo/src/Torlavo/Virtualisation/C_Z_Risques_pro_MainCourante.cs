/*
 * Holds eight string values behind plain get/set properties, plus one shared static string fetched
 * once from StringResources.
 */
namespace Torlavo.Virtualisation
{
    class C_Z_Risques_pro_MainCourante
    {
        /// <summary>
        /// Runs once, before the first instance is created or any static member is read, so
        /// Table_Z_RisquesPro_MainCourante is set by then.
        /// </summary>
        static C_Z_Risques_pro_MainCourante()
        {
            Table_Z_RisquesPro_MainCourante = StringResources.Get(312054);
        }

        /// <summary>
        /// The setters do no checks or parsing, so any string, null included, is stored as given.
        /// </summary>
        private string _ClefComposant;
        public string ClefComposant { get => _ClefComposant; set => _ClefComposant = value; }

        private string _DateMainCourante;
        public string DateMainCourante { get => _DateMainCourante; set => _DateMainCourante = value; }

        private string _Demarche;
        public string Demarche { get => _Demarche; set => _Demarche = value; }

        private string _Personne;
        public string Personne { get => _Personne; set => _Personne = value; }

        private string _Commentaire;
        public string Commentaire { get => _Commentaire; set=> _Commentaire = value; }

        private string _Qui;
        public string Qui { get => _Qui; set => _Qui = value; }

        private string _Data_1;
        public string Data_1 { get => _Data_1; set => _Data_1 = value; }

        private string _Data_2;
        public string Data_2 { get => _Data_2; set => _Data_2 = value; }

        /// <summary>
        /// Shared by every instance and publicly writable, so assigning it replaces the value from
        /// the static constructor for all readers.
        /// </summary>
        public static string Table_Z_RisquesPro_MainCourante; 
    }
}
