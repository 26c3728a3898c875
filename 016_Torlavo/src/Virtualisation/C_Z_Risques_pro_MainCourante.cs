/*
 * Holds one record of the Z_RISQUES_PRO_MAINCOURANTE table as eight string properties with no
 * logic, plus one table name shared by every instance; the static constructor sets that name
 * before any instance is created or any static member is read.
 */
namespace Torlavo.Virtualisation
{
    public class C_Z_Risques_pro_MainCourante
    {
        private string _ClefComposant;
        private string _DateMainCourante;
        private string _Demarche;
        private string _Personne;
        private string _Commentaire;
        private string _Qui;
        private string _Data_1;
        private string _Data_2;
        /// <summary>
        /// One value for the whole class, not per record; any code may reassign it.
        /// </summary>
        public static string Table_Z_RisquesPro_MainCourante;
        public string ClefComposant { get; set; }

        public string DateMainCourante { get; set; }

        public string Demarche { get; set; }

        public string Personne { get; set; }

        public string Commentaire { get; set; }

        public string Qui { get; set; }

        public string Data_1 { get; set; }

        public string Data_2 { get; set; }

        static C_Z_Risques_pro_MainCourante()
        {
            Table_Z_RisquesPro_MainCourante = "Z_RISQUES_PRO_MAINCOURANTE";
        }

        public C_Z_Risques_pro_MainCourante()
        {
        }
    }
}
