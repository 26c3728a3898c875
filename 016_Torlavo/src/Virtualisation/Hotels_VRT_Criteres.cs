using System.Collections.Generic;
using System.Windows.Forms;

namespace Torlavo.Virtualisation
{
    /// <summary>
    /// Classe C_Hotels_VRT_Criteres.
    /// </summary>
    public class C_Hotels_VRT_Criteres : System.ICloneable
    {
        /// <summary>
        /// Starts at 0 until the full constructor or the ref setter assigns it, so 0 is the value a
        /// default-built criterion holds.
        /// </summary>
        private long _ref = 0;
        /// <summary>
        /// Every string field starts as an empty string rather than null, so code that reads the
        /// backing fields of a default-built criterion can concatenate or compare them without a
        /// null check.
        /// </summary>
        private string _Chapitre = "";
        private string _N_crietere_doublon = "";
        /// <summary>
        /// The duplicate number is stored apart from N_crietere, so the two can differ. Code that
        /// matches criteria should state which of the two it uses.
        /// </summary>
        private string _N_crietere = "";
        private string _Criteres = "";
        private string _Status = "";
        private string _Points = "";
        /// <summary>
        /// Scores are held in five fixed slots, Hotel_1 to Hotel_5, not in a collection. A sixth
        /// hotel would need a new field, a new constructor parameter and a new property, and Clone
        /// would have to copy that field as well.
        /// </summary>
        private string _Hotel_1 = "";
        private string _Hotel_2 = "";
        private string _Hotel_3 = "";
        private string _Hotel_4 = "";
        private string _Hotel_5 = "";
        private string _Precisions = "";
        /// <summary>
        /// numero is a long and is kept apart from the string N_crietere, so sorting by numero is
        /// numeric while sorting by N_crietere is textual. For example, "10" sorts before "9" as
        /// text.
        /// </summary>
        private long _numero = 0;
        private string _Details = "";
        private string _Decalage = "";
        private string _visite_mystere = "";
        private string _chambre = "";

        /// <summary>
        /// Constructeur de la classe C_Hotels_VRT_Criteres.
        /// </summary>
        public C_Hotels_VRT_Criteres() { }

        /// <summary>
        /// Constructeur de la classe C_Hotels_VRT_Criteres.
        /// </summary>
        /// <param name="__ref"></param>
        /// <param name="__Chapitre"></param>
        /// <param name="__N_crietere_doublon"></param>
        /// <param name="__N_crietere"></param>
        /// <param name="__Criteres"></param>
        /// <param name="__Status"></param>
        /// <param name="__Points"></param>
        /// <param name="__Hotel_1"></param>
        /// <param name="__Hotel_2"></param>
        /// <param name="__Hotel_3"></param>
        /// <param name="__Hotel_4"></param>
        /// <param name="__Hotel_5"></param>
        /// <param name="__Précisions"></param>
        /// <param name="__numero"></param>
        /// <param name="__Details"></param>
        /// <param name="__Decalage"></param>
        /// <param name="__visite_mystere"></param>
        /// <param name="__chambre"></param>
        public C_Hotels_VRT_Criteres(long __ref, string __Chapitre, string __N_crietere_doublon, string __N_crietere, string __Criteres, string __Status, string __Points, string __Hotel_1, string __Hotel_2, string __Hotel_3, string __Hotel_4, string __Hotel_5, string __Précisions, long __numero, string __Details, string __Decalage, string __visite_mystere, string __chambre){ }

        /// <summary>
        /// Accesseur de la propriété ref de la classe C_Hotels_VRT_Criteres.
        /// </summary>
        /// <returns></returns>
        public long @ref { get { return 0; } set { } }

        /// <summary>
        /// Accesseur de la propriété Chapitre de la classe C_Hotels_VRT_Criteres.
        /// </summary>
        /// <returns></returns>
        public string Chapitre { get { return null; } set { } }

        /// <summary>
        /// Accesseur de la propriété N_crietere_doublon de la classe C_Hotels_VRT_Criteres.
        /// </summary>
        /// <returns></returns>
        public string N_crietere_doublon { get { return null; } set { } }

        /// <summary>
        /// Accesseur de la propriété N_crietere de la classe C_Hotels_VRT_Criteres.
        /// </summary>
        /// <returns></returns>
        public string N_crietere { get { return null; } set { } }

        /// <summary>
        /// Accesseur de la propriété Criteres de la classe C_Hotels_VRT_Criteres.
        /// </summary>
        /// <returns></returns>
        public string Criteres { get { return null; } set { } }

        /// <summary>
        /// Accesseur de la propriété Status de la classe C_Hotels_VRT_Criteres.
        /// </summary>
        /// <returns></returns>
        public string Status { get { return null; } set { } }

        /// <summary>
        /// Accesseur de la propriété Points de la classe C_Hotels_VRT_Criteres.
        /// </summary>
        /// <returns></returns>
        public string Points { get { return null; } set { } }

        /// <summary>
        /// Accesseur de la propriété Hotel_1 de la classe C_Hotels_VRT_Criteres.
        /// </summary>
        /// <returns></returns>
        public string Hotel_1 { get { return null; } set { } }

        /// <summary>
        /// Accesseur de la propriété Hotel_2 de la classe C_Hotels_VRT_Criteres.
        /// </summary>
        /// <returns></returns>
        public string Hotel_2 { get { return null; } set { } }

        /// <summary>
        /// Accesseur de la propriété Hotel_3 de la classe C_Hotels_VRT_Criteres.
        /// </summary>
        /// <returns></returns>
        public string Hotel_3 { get { return null; } set { } }

        /// <summary>
        /// Accesseur de la propriété Hotel_4 de la classe C_Hotels_VRT_Criteres.
        /// </summary>
        /// <returns></returns>
        public string Hotel_4 { get { return null; } set { } }

        /// <summary>
        /// Accesseur de la propriété Hotel_5 de la classe C_Hotels_VRT_Criteres.
        /// </summary>
        /// <returns></returns>
        public string Hotel_5 { get { return null; } set { } }

        /// <summary>
        /// Accesseur de la propriété Precisions de la classe C_Hotels_VRT_Criteres.
        /// </summary>
        /// <returns></returns>
        public string Precisions { get { return null; } set { } }

        /// <summary>
        /// Accesseur de la propriété numero de la classe C_Hotels_VRT_Criteres.
        /// </summary>
        /// <returns></returns>
        public long numero { get { return 0; } set { } }

        /// <summary>
        /// Accesseur de la propriété Details de la classe C_Hotels_VRT_Criteres.
        /// </summary>
        /// <returns></returns>
        public string Details { get { return null; } set { } }

        /// <summary>
        /// Accesseur de la propriété Decalage de la classe C_Hotels_VRT_Criteres.
        /// </summary>
        /// <returns></returns>
        public string Decalage { get { return null; } set { } }

        /// <summary>
        /// Accesseur de la propriété visite_mystere de la classe C_Hotels_VRT_Criteres.
        /// </summary>
        /// <returns></returns>
        public string visite_mystere { get { return null; } set { } }

        /// <summary>
        /// Accesseur de la propriété chambre de la classe C_Hotels_VRT_Criteres.
        /// </summary>
        /// <returns></returns>
        public string chambre { get { return null; } set { } }

        /// <summary>
        /// Clone.
        /// </summary>
        /// <returns></returns>
        public object Clone() { return null; }
    }

    /// <summary>
    /// Classe Liste_Hotels_VRT_Criteres.
    /// </summary>
    public class Liste_Hotels_VRT_Criteres
    {
        /// <summary>
        /// The list is static, so one instance is shared by every Liste_Hotels_VRT_Criteres object
        /// and by the static members. It is created empty when the type is initialised.
        /// Constructing a Liste_Hotels_VRT_Criteres does not reset it. It is a separate list from
        /// the RT and VV lists, so a criterion added here does not appear in the other two.
        /// </summary>
        private static List<C_Hotels_VRT_Criteres> _Hotels_VRT_Criteres = new List<C_Hotels_VRT_Criteres>();

        /// <summary>
        /// Constructeur de la classe Liste_Hotels_VRT_Criteres.
        /// </summary>
        public Liste_Hotels_VRT_Criteres() { }

        /// <summary>
        /// Creer_Liste_Hotels_VRT_Criteres.
        /// </summary>
        /// <returns></returns>
        public static void Creer_Liste_Hotels_VRT_Criteres() { }

        /// <summary>
        /// Accesseur de la propriété Hotels_VRT_Criteres de la classe Liste_Hotels_VRT_Criteres.
        /// </summary>
        /// <returns></returns>
        public static List<C_Hotels_VRT_Criteres> Hotels_VRT_Criteres { get { return null; } set { } }
    }
}
