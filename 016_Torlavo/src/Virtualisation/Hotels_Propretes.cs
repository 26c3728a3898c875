using System.Collections.Generic;
using System.Windows.Forms;

namespace Torlavo.Virtualisation
{
    /// <summary>
    /// Classe C_Hotel_Proprete.
    /// </summary>
    public class C_Hotel_Proprete
    {
        /// <summary>
        /// The area reference is a string, not a number as in the criteria classes, so any
        /// comparison or sort on it is textual. Both fields start as empty strings rather than
        /// null.
        /// </summary>
        private string _ref_parties = "";
        private string _NomParties = "";

        /// <summary>
        /// Constructeur de la classe C_Hotel_Proprete.
        /// </summary>
        public C_Hotel_Proprete() { }

        /// <summary>
        /// Constructeur de la classe C_Hotel_Proprete.
        /// </summary>
        /// <param name="__ref_parties"></param>
        /// <param name="__NomParties"></param>
        public C_Hotel_Proprete(string __ref_parties, string __NomParties){ }

        /// <summary>
        /// Accesseur de la propriété ref_parties de la classe C_Hotel_Proprete.
        /// </summary>
        /// <returns></returns>
        public string ref_parties { get { return null; } set { } }

        /// <summary>
        /// Accesseur de la propriété NomParties de la classe C_Hotel_Proprete.
        /// </summary>
        /// <returns></returns>
        public string NomParties { get { return null; } set { } }
    }

    /// <summary>
    /// Classe Liste_Hotel_Proprete.
    /// </summary>
    public class Liste_Hotel_Proprete
    {
        /// <summary>
        /// The list is static and shared by both the Hotel_Proprete and Hotel_Proprete_SansCreation
        /// properties, as neither has a list of its own. It starts empty when the type is
        /// initialised and is not reset when a Liste_Hotel_Proprete is constructed.
        /// </summary>
        private static List<C_Hotel_Proprete> _Hotel_Proprete = new List<C_Hotel_Proprete>();

        /// <summary>
        /// Constructeur de la classe Liste_Hotel_Proprete.
        /// </summary>
        public Liste_Hotel_Proprete() { }

        /// <summary>
        /// Creer_Liste_Hotel_Proprete.
        /// </summary>
        /// <returns></returns>
        public static void Creer_Liste_Hotel_Proprete() { }

        /// <summary>
        /// Accesseur de la propriété Hotel_Proprete de la classe Liste_Hotel_Proprete.
        /// </summary>
        /// <returns></returns>
        public static List<C_Hotel_Proprete> Hotel_Proprete { get { return null; } set { } }

        /// <summary>
        /// Accesseur de la propriété Hotel_Proprete_SansCreation de la classe Liste_Hotel_Proprete.
        /// </summary>
        /// <returns></returns>
        public static List<C_Hotel_Proprete> Hotel_Proprete_SansCreation { get { return null; } set { } }
    }
}
