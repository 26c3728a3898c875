using System.Net;

namespace Torlavo.Fonction_Communes
    {
    /// <summary>
    /// Raw HTTP outcome of a search-page request. Retour holds the response body, unparsed, for the
    /// caller to interpret according to StatusCode.
    /// </summary>
    public class C_Retour_SearchPage
        {
        private HttpStatusCode _statusCode;
        private string _retour;

        public C_Retour_SearchPage() { }
        public C_Retour_SearchPage(HttpStatusCode statusCode,
                                   string retour)
            {
            _statusCode = statusCode;
            _retour = retour;
            }

        public HttpStatusCode StatusCode { get => _statusCode; set => _statusCode = value; }
        public string Retour { get => _retour; set => _retour = value; }
        /// <summary>The search page's link, and the message of the costing service's error, as
        /// Mdl_ChiffrageBatiprix.GetUrlBatiprix fills them.</summary>
        public string url { get; set; }
        public string MessageBatiprix { get; set; }
        }
    }
