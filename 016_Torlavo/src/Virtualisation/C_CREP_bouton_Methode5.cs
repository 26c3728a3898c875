/*
 * Holds six independent text values as plain read-write properties with no logic between them. The
 * constructor sets each backing field to an empty string, so a fresh instance reads back empty
 * text rather than null until a caller assigns something else.
 */
namespace Torlavo.Virtualisation
{
    public class C_CREP_bouton_Methode5
    {
        /// <summary>
        /// Every field starts as an empty string, so code reading a fresh instance can call string
        /// methods on any property without a null check, as long as no setter has stored null.
        /// </summary>
        public C_CREP_bouton_Methode5()
        {
            _composant = "";
            _valeur_renseignees = "";
            _nom_des_boutons_M4 = "";
            _nom_des_boutons_CREP = "";
            _valeur = "";
            _valeur_renseignees_termites = "";
        }

        private string _composant;
        private string _valeur_renseignees;
        private string _nom_des_boutons_M4;
        private string _nom_des_boutons_CREP;
        private string _valeur;
        private string _valeur_renseignees_termites;
        public string composant
        {
            get => _composant;
            set => _composant = value;
        }
        public string valeur_renseignees
        {
            get => _valeur_renseignees;
            set => _valeur_renseignees = value;
        }
        public string nom_des_boutons_M4
        {
            get => _nom_des_boutons_M4;
            set => _nom_des_boutons_M4 = value;
        }
        public string nom_des_boutons_CREP
        {
            get => _nom_des_boutons_CREP;
            set => _nom_des_boutons_CREP = value;
        }
        public string valeur
        {
            get => _valeur;
            set => _valeur = value;
        }
        public string valeur_renseignees_termites
        {
            get => _valeur_renseignees_termites;
            set => _valeur_renseignees_termites = value;
        }
    }
}
