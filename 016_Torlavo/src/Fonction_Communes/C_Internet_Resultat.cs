/*
 * Carries the outcome of an internet call as three values: a success flag, a
 * C_Internet_Resultat_Type and a response text. They are set together by the three-argument
 * constructor or one by one through the properties.
 */
namespace Torlavo.Fonction_Communes
{
    public class C_Internet_Resultat
    {
        private C_Internet_Resultat_Type _ResultatsType;

        private bool _Resultats;

        private string _Reponse;

        /// <summary>
        /// Leaves the flag false, the response null and the type at the enum's zero value.
        /// </summary>
        public C_Internet_Resultat()
        {
        }

        /// <summary>
        /// Stores the arguments as given; nothing ties the flag to the type or requires a response
        /// text.
        /// </summary>
        public C_Internet_Resultat(bool __Resultats,
                                              C_Internet_Resultat_Type __ResultatsType,
                                              string __Reponse)
        {
            _Resultats = __Resultats;
            _ResultatsType = __ResultatsType;
            _Reponse = __Reponse;
        }

        public bool Resultats
        {
            get
            {
                return _Resultats;
            }

            set
            {
                _Resultats = value;
            }
        }

        public C_Internet_Resultat_Type ResultatsType
        {
            get
            {
                return _ResultatsType;
            }

            set
            {
                _ResultatsType = value;
            }
        }

        public string Reponse
        {
            get
            {
                return _Reponse;
            }

            set
            {
                _Reponse = value;
            }
        }
    }
}
