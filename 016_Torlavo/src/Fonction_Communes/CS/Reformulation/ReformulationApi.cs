/*
 * Data shapes for a reformulation service and its authentication step, with lower-case property
 * names that serve directly as field names when serialized.
 */
using System;

namespace Torlavo.Fonction_Communes.CS.Reformulation
{
    internal class ReformulationApi
    {
        /// <summary>
        /// Payload of a reply: the text in response plus session, token count and cost.
        /// </summary>
        public class ResponseProperties
        {
            public Guid sessionGuid { get; set; }

            public string response { get; set; }

            public int totalToken { get; set; }

            public double totalCost { get; set; }

            public bool responseWithDocuments { get; set; }
        }

        /// <summary>
        /// Same envelope as AuthResponse; only the type of result differs.
        /// </summary>
        public class Response
        {
            public bool success { get; set; }

            public ResponseProperties result { get; set; }

            public string message { get; set; }

            public int statusCode { get; set; }
        }

        public class Request
        {
            /// <summary>
            /// Defaults to true unless the caller sets it.
            /// </summary>
            public bool consentToSave { get; set; } = true;

            public string content { get; set; }
        }

        public class AuthRequest
        {
            /// <summary>
            /// Preset to true unless overwritten.
            /// </summary>
            public bool isFromTorlavo { get; set; } = true;

            public string userLicenceOrId { get; set; }

            public string computerName { get; set; }
        }

        public class AuthResponseProperties
        {
            public string token { get; set; }
        }

        public class AuthResponse
        {
            public bool success { get; set; }

            public AuthResponseProperties result { get; set; }

            public string message { get; set; }

            public int statusCode { get; set; }
        }
    }
}
