/*
 * Holds a code and label like the other pairs, plus a colour name in couleur;
 * Liste_General_Bouton_Acces_rapide sets every entry's colour to "salmon".
 */
namespace Torlavo.Virtualisation
{
    public class C_General_Bouton_Acces_rapide
    {
        string _ref_parties;
        string _NomParties;
        string _couleur;

        public string ref_parties { get => _ref_parties; set => _ref_parties = value; }
        public string NomParties { get => _NomParties; set => _NomParties = value; }
        public string couleur { get => _couleur; set => _couleur = value; }

        public C_General_Bouton_Acces_rapide()
        {

        }

        /// <summary>
        /// Takes the colour as a third string and stores it as given, without validation.
        /// </summary>
        public C_General_Bouton_Acces_rapide(string __ref_parties, string __NomParties, string __couleur)
        {
            ref_parties = __ref_parties;
            NomParties = __NomParties;
            couleur= __couleur;

        }


    }
}
