/*
 * Holds the result of an upload as three texts: a response, a full response and comments. The
 * constructor and the setters store them unchanged.
 */
using Torlavo.Flux_Xml;
using Microsoft.VisualBasic;

namespace Torlavo.Fonction_Communes
{
    public class C_Internet_upload_Resultat
    {
        private string _Reponse;

        private string _Reponse_Complete;

        private string _Commentaires;

        /// <summary>
        /// All three texts start null, not empty.
        /// </summary>
        public C_Internet_upload_Resultat()
        {
        }

        /// <summary>
        /// Mind the argument order: comments come second and the full response third, unlike the
        /// order of the properties below.
        /// </summary>
        public C_Internet_upload_Resultat(string __Reponse,
                                              string __Commentaires,
                                              string __Reponse_Complete)
        {
            _Reponse = __Reponse;
            _Commentaires = __Commentaires;
            _Reponse_Complete = __Reponse_Complete;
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

        public string Reponse_Complete
        {
            get
            {
                return _Reponse_Complete;
            }

            set
            {
                _Reponse_Complete = value;
            }
        }

        public string Commentaires
        {
            get
            {
                return _Commentaires;
            }

            set
            {
                _Commentaires = value;
            }
        }
    }
}
