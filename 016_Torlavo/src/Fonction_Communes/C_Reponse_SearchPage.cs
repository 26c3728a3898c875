/*
 * Holds the answer to a search page request: a token with its creation and expiration dates, an
 * expiry flag, a URL and a list of link entries. The dates remain strings, and Expired is stored
 * as given rather than worked out from ExpirationDate.
 */
namespace Torlavo.Fonction_Communes
    {
    public class C_Reponse_SearchPage
        {
        #region Variables
        string _token;
        string _creationDate;
        string _expirationDate;
        bool _expired;
        string _url;
        #endregion
        #region Constructors
        public C_Reponse_SearchPage() { }
        public C_Reponse_SearchPage(string token,
                                    string creationDate,
                                    string expirationDate,
                                    bool expired,
                                    string url)
            {
            _token = token;
            _creationDate = creationDate;
            _expirationDate = expirationDate;
            _expired = expired;
            _url = url;
            }
        #endregion

        public string Token { get => _token; set => _token = value; }
        public string CreationDate { get => _creationDate; set => _creationDate = value; }
        public string ExpirationDate { get => _expirationDate; set => _expirationDate = value; }
        public bool Expired { get => _expired; set => _expired = value; }
        public string Url { get => _url; set => _url = value; }
        /// <summary>The entries of the service's answer, each with its link (Mdl_ChiffrageBatiprix
        /// takes the first).</summary>
        public System.Collections.Generic.List<C_Reponse_SearchPage_Lien> data { get; set; }
        }

    /// <summary>
    /// Each entry of data keeps only its link string; nothing here checks that the link is present
    /// or well formed.
    /// </summary>
    public class C_Reponse_SearchPage_Lien
        {
        public string link { get; set; }
        }
    }
