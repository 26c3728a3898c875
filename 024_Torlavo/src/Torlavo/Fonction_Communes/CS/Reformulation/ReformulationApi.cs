/*
 * Holds the request and response shapes for a remote service. Property names are lower camelCase
 * so they match JSON keys as written. A content request yields a Response envelope with success,
 * message and statusCode, plus a nested result. A separate AuthRequest and AuthResponse pair
 * returns a token string inside its own envelope.
 */
using System;
using System.Net.Http;
using System.Net.Http.Headers;

namespace Torlavo.Fonction_Communes.CS.Reformulation
{
    internal class ReformulationApi
    {
        internal class Request
        {
            /// <summary>
            /// Defaults to true, so any request built without setting it still sends true.
            /// </summary>
            public bool consentToSave { get; set; } = true;
            public string content { get; set; }
        }

        internal class Response
        {
            public bool success { get; set; }
            public ResponseProperties result { get; set; }
            public string message { get; set; }
            public int statusCode { get; set; }
        }

        internal class ResponseProperties
        {
            /// <summary>
            /// Holds the session Guid returned with the reply text.
            /// </summary>
            public Guid sessionGuid { get; set; }
            public string response { get; set; }
            public int totalToken { get; set; }
            public double totalCost { get; set; }
            public bool responseWithDocuments { get; set; }
        }

        internal class AuthRequest
        {
            /// <summary>
            /// The identity fields name the licence or id and the computer sending the request.
            /// </summary>
            public bool isFromTorlavo { get; set; }
            public string userLicenceOrId { get; set; }
            public string computerName { get; set; }
        }

        internal class AuthResponse
        {
            public bool success { get; set; }
            public AuthResponseProperties result { get; set; }
            public string message { get; set; }
            public int statusCode { get; set; }
        }

        internal class AuthResponseProperties
        {
            /// <summary>
            /// Token text returned on successful authentication.
            /// </summary>
            public string token { get; set; }
        }
    }
}
