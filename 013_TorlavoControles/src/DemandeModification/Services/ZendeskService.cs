/*
 * Sends a modification request to a Zendesk help desk through its REST API in two steps: the
 * screenshot is posted as a raw upload, and the token that comes back is passed to
 * CreateTicketAsync so the new ticket's first comment carries the attachment. One HttpClient,
 * given Basic authentication in the constructor, serves both calls until Dispose releases it. Each
 * response body is read before EnsureSuccessAsync checks the status, so a refused call raises
 * InvalidOperationException with text that ExtractZendeskError pulls from that body.
 */
using System;
using System.Net.Http;
using System.Net.Http.Headers;
using System.Text;
using System.Threading.Tasks;
using Newtonsoft.Json;
using Newtonsoft.Json.Linq;
using Torlavo.Controles.DemandeModification.Models;

namespace Torlavo.Controles.DemandeModification.Services
{
    internal sealed class ZendeskService : IDisposable
    {
        /// <summary>
        /// Used both in the default API address and as the single tag on every ticket; BaseUrl must
        /// end with a slash because endpoint names are appended directly.
        /// </summary>
        private const string Subdomain = "torlavo";
        // The setting TORLAVO_SUPPORT_DESK, when set, names another server (e.g. http://127.0.0.1:8766/api/v2/).
        private static readonly string BaseUrl = Environment.GetEnvironmentVariable("TORLAVO_SUPPORT_DESK")
            ?? string.Format("https://{0}.zendesk.com/api/v2/", Subdomain);
        private const string AgentEmail = "support.agent@helpdesk.example";
        private const string ApiToken = "YOUR_ZENDESK_API_TOKEN";
        /// <summary>
        /// Sent as the ticket's group_id.
        /// </summary>
        private const long GroupId = 26697030234268L;
        private readonly HttpClient _http;

        internal ZendeskService()
        {
            _http = new HttpClient();
            // Zendesk API-token login uses the user name "email/token" with the token as password,
            // Base64-encoded as ASCII; as a default header it goes with every request.
            string credential = Convert.ToBase64String(Encoding.ASCII.GetBytes(AgentEmail + "/token:" + ApiToken));
            _http.DefaultRequestHeaders.Authorization = new AuthenticationHeaderValue("Basic", credential);
        }

        /// <summary>POSTs raw bytes to /api/v2/uploads.json and returns the Zendesk token.</summary>
        internal async Task<string> UploadAttachmentAsync(byte[] jpeg, string filename)
        {
            // The bytes travel as the whole request body, and the file name goes in the query
            // string, escaped so spaces or accents survive.
            ByteArrayContent binary = new ByteArrayContent(jpeg);
            binary.Headers.ContentType = new MediaTypeHeaderValue("application/octet-stream");
            HttpResponseMessage response = await _http.PostAsync(
                BaseUrl + "uploads.json?filename=" + Uri.EscapeDataString(filename), binary)
                .ConfigureAwait(false);

            // Read before the status check so an error response still has its body available for
            // the message.
            string json = await response.Content.ReadAsStringAsync().ConfigureAwait(false);
            await EnsureSuccessAsync(response, json).ConfigureAwait(false);

            // A missing "upload" or "token" property yields null through the null-conditional
            // chain and ends in the exception below.
            var token = JObject.Parse(json)["upload"]?["token"]?.ToString();
            if (string.IsNullOrEmpty(token))
                throw new InvalidOperationException("Zendesk upload did not return a token.");
            return token;
        }

        /// <summary>POSTs a new ticket to /api/v2/tickets.json and returns the new ticket id.</summary>
        internal async Task<long> CreateTicketAsync(ModificationRequest req, string attachmentToken)
        {
            // Null request fields appear as empty text, since concatenation and string.Format both
            // treat null as empty.
            var sb = new StringBuilder();
            sb.AppendLine(req.Description);
            sb.AppendLine();
            sb.AppendLine("Poste : " + req.WorkstationName);
            sb.AppendLine(string.Format("OS : {0}  |  RAM : {1} Go  |  CPU : {2}  |  Admin : {3}",
                req.OsVersion, req.RamInfo, req.CpuInfo, req.IsAdmin));
            sb.AppendLine("Société : " + req.CompanyName + "  |  CP : " + req.PostalCode + "  |  Ville : " + req.City);
            sb.AppendLine("Tél : " + req.Phone + "  |  Mail : " + req.Email);
            sb.AppendLine("Opérateur : " + req.OperatorName);
            sb.AppendLine("Version : " + req.SoftwareVersion);

            // Json.NET serializes this anonymous object using the property names exactly as
            // written; the requester email falls back to AgentEmail when the request's email is
            // blank, while its name keeps the raw email value.
            var body = new
            {
                ticket = new
                {
                    subject = "[Demande modif] " + req.Email + " – v" + req.SoftwareVersion,
                    comment = new { body = sb.ToString(), uploads = new[] { attachmentToken } },
                    type = req.TicketType,
                    priority = "low",
                    tags = new[] { Subdomain },
                    custom_fields = new[]
                    {
                        new { id = 26044108177436L, value = "torlavo_v4" },
                        new { id = 26093867537820L, value = "une_personne" },
                        new { id = 26094055036572L, value = "non_urgent" }
                    },
                    group_id = GroupId,
                    requester = new
                    {
                        name = req.Email,
                        email = string.IsNullOrWhiteSpace(req.Email) ? AgentEmail : req.Email
                    }
                }
            };

            string jsonBody = JsonConvert.SerializeObject(body);
            StringContent jsonContent = new StringContent(jsonBody, Encoding.UTF8, "application/json");
            HttpResponseMessage response = await _http.PostAsync(BaseUrl + "tickets.json", jsonContent)
                .ConfigureAwait(false);

            string responseJson = await response.Content.ReadAsStringAsync().ConfigureAwait(false);
            await EnsureSuccessAsync(response, responseJson).ConfigureAwait(false);

            // Returns 0 when the response lacks ticket.id instead of throwing.
            return JObject.Parse(responseJson)["ticket"]?["id"]?.Value<long>() ?? 0;
        }

        // Parses Zendesk's error JSON — { "error": "RecordInvalid", "description": "...",
        // "details": { "b2c_app.role": [ { "description": "Value is not included in the list",
        // "error": "InclusionError" } ], ... } } — into a readable multi-line message, so
        // validation failures (e.g. a custom-field value Zendesk rejects) surface exactly which
        // field and value were flagged instead of a truncated raw-body dump.
        private static Task EnsureSuccessAsync(HttpResponseMessage response, string responseBody)
        {
            // Not marked async, so a refusal is thrown straight from the call; the caller's await
            // sees the same exception.
            if (response.IsSuccessStatusCode)
                return Task.CompletedTask;
            string extracted = ExtractZendeskError(responseBody);
            // For a 422 response the first line reads "Zendesk a refusé la requête (422
            // Unprocessable Entity)." followed by the extracted detail.
            throw new InvalidOperationException(string.Format(
                "Zendesk a refusé la requête ({0} {1}).\n{2}",
                (int)response.StatusCode, response.ReasonPhrase, extracted));
        }

        private static string ExtractZendeskError(string responseBody)
        {
            // An empty or blank body gives an empty detail line.
            if (string.IsNullOrWhiteSpace(responseBody))
                return string.Empty;
            try
            {
                JObject body = JObject.Parse(responseBody);
                string description = body["description"]?.ToString();
                string error = body["error"]?.ToString();
                // Anything other than a JSON object under "details" is ignored.
                JObject details = body["details"] as JObject;
                if (details != null)
                {
                    StringBuilder sb = new StringBuilder();
                    foreach (JProperty prop in details.Properties())
                        foreach (JToken entry in prop.Value)
                        {
                            // Entries without a description add no line.
                            string detailText = entry["description"]?.ToString();
                            if (!string.IsNullOrEmpty(detailText))
                                sb.AppendLine("• " + prop.Name + " : " + detailText);
                        }
                    // The header line prefers description and falls back to error when description
                    // is empty.
                    if (sb.Length > 0)
                        return (string.IsNullOrEmpty(description) ? error : description)
                            + "\n" + sb.ToString();
                }
                // Without detail lines, description wins over error.
                if (!string.IsNullOrEmpty(description)) return description;
                if (!string.IsNullOrEmpty(error)) return error;
            }
            catch { }
            // A body that isn't JSON, or JSON with none of the fields above, is returned as is,
            // cut to its first 500 characters.
            return responseBody.Length <= 500 ? responseBody : responseBody.Substring(0, 500);
        }

        public void Dispose()
        {
            // The service cannot send requests after this.
            _http.Dispose();
        }
    }
}
