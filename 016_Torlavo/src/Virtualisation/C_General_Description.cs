using System.Collections.Generic;
using System.Linq;

namespace Torlavo.Virtualisation
{

    public class C_General_Desciption
    {
        public string id_classement_champs { get; set; }
        string _id_classement_champs;

        // Methode qui trie les résultats de la base de donnée afin d'avoir les résultats comme annoncé dans le groupe des caractéristiques principales ( 000 - 001 - 002 - 100 - 200 - 300 - 400 )
        public static void Trier_id_classement_champs(ref List<C_General_Desciption> _liste)
        {
            _liste = _liste.OrderBy(element => element.id_classement_champs).ToList();
        }

        public string Clef_composant { get; set; }
        public string Localistion { get; set; }
        public string Informations { get; set; }

        // Constructeur entièremnt remplie
        public C_General_Desciption(string __Localistion, string __Informations, string __Clef_composant)
        {
            Localistion = __Localistion;
            Informations = __Informations;
            Clef_composant = __Clef_composant;
        }

        public C_General_Desciption()
        {
        }
    }

    public class C_Z_CtrlGaz_Verif_Gaz_Base_Recommandation
    {

        public long @ref { get; set; }
        public string index_recommendation { get; set; }
        public string resumer { get; set; }
    }

}
