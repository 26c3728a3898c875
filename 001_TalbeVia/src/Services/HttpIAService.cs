/*
 * Wraps a backend HTTP API for login, AI chat modules, chat streaming and session history
 * management. AuthenticateAsync must run first: it stores the JWT that CreateRequest attaches as a
 * Bearer header to every later authenticated call. Chat calls send the cached session guid and
 * replace it with the one the server returns, so successive turns continue one session.
 * ResetSession clears the guid and ExecuteLoadSessionAsync sets it. Non-streaming calls unwrap the
 * ApiResponse envelope in SendAndReadResultAsync, and streaming calls parse server-sent event
 * lines in SendAndStreamAsync.
 */
using TalbeVia.Configuration;
using TalbeVia.Models;
using Microsoft.Extensions.Logging;
using Microsoft.Extensions.Options;
using Newtonsoft.Json.Linq;
using System;
using System.IO;
using System.Net.Http;
using System.Net.Http.Headers;
using System.Net.Http.Json;
using System.Runtime.CompilerServices;
using System.Text.Json;
using System.Text.Json.Serialization;
using System.Threading;
using System.Threading.Tasks;
using System.Collections.Generic;

namespace TalbeVia.Services
{
    public class HttpIAService
    {
        /// <summary>
        /// Header that carries the configured API key on every request, including the
        /// unauthenticated login.
        /// </summary>
        private const string ApiKeyHeaderName = "X-API-KEY";

        private readonly HttpClient _httpClient;
        private readonly ILogger<HttpIAService> _logger;
        private readonly string _apiKey;
        /// <summary>
        /// Stays null until a login response carries a token. A failed login returns early and
        /// keeps whatever value was stored before.
        /// </summary>
        private string _jwtToken;
        /// <summary>
        /// Shared by all chat methods, streaming included, so switching module keeps the same
        /// session. It is written by chat replies, stream meta events and ExecuteLoadSessionAsync,
        /// and cleared by ResetSession.
        /// </summary>
        private Guid? _currentSessionGuid;
        /// <summary>
        /// Camel-case naming maps envelope JSON such as "result" onto the model properties.
        /// Skipping nulls means a null sessionGuid is left out of the request body entirely.
        /// </summary>
        private readonly JsonSerializerOptions _jsonOptions = new()
        {
            DefaultIgnoreCondition = JsonIgnoreCondition.WhenWritingNull,
            PropertyNamingPolicy = JsonNamingPolicy.CamelCase
        };

        public HttpIAService(HttpClient httpClient, IOptions<ApiSettings> settings, ILogger<HttpIAService> logger)
        {
            _httpClient = httpClient;
            // HttpClient refuses a Timeout change once it has sent a request, so the injected
            // client must still be unused when this constructor runs.
            _httpClient.Timeout = TimeSpan.FromSeconds(300);
            // The key is read once here, so later changes to the options are not picked up.
            _apiKey = settings.Value.ApiKey;
            _logger = logger;
        }

        /// <summary>
        /// Gets the backend URL used by the client.
        /// </summary>
        public string BackendUrl => _httpClient.BaseAddress?.ToString() ?? "(adresse non configurée)";

        /// <summary>
        /// Logs in the user to TalbeVia API.
        /// </summary>
        /// <param name="license">License number</param>
        public async Task AuthenticateAsync(string license, CancellationToken cancellationToken = default)
        {
            // Built without an Authorization header because no token exists yet. The local machine
            // name is sent together with the license number.
            using var request = CreateRequest(HttpMethod.Post, "api/auth/torlavo/login", false, new
            {
                LicenseNumber = license,
                Machine = System.Environment.MachineName
            });

            try
            {
                _logger.LogInformation("Authenticating license {License} on {Machine}", license, System.Environment.MachineName);
                // The request is sent directly rather than through SendAndReadResultAsync, so
                // failures are logged instead of thrown. Callers detect a failed login through
                // GetJwtToken returning null or empty.
                var response = await _httpClient.SendAsync(request, cancellationToken);
                if (!response.IsSuccessStatusCode)
                {
                    _logger.LogWarning("Authentication failed with status {StatusCode}", response.StatusCode);
                    return;
                }
                var result = await response.Content.ReadFromJsonAsync<ApiResponse<ApiResultAuth>>(_jsonOptions, cancellationToken);
                // The envelope's Success flag is not checked. The token is taken whenever one is
                // present, and a missing one sets the field back to null.
                _jwtToken = result?.Result?.Token;
                _logger.LogInformation("Authentication succeeded (token received: {HasToken})", !string.IsNullOrEmpty(_jwtToken));
            }
            catch (OperationCanceledException)
            {
                // Rethrown so the caller's cancellation is not swallowed by the general catch
                // below.
                throw;
            }
            catch (Exception ex)
            {
                _logger.LogError(ex, "Authentication call threw an exception");
            }
        }

        /// <summary>
        /// Execute request to HELP_REDAC module
        /// </summary>
        public async Task<ApiResultChat> ExecuteHelpRedacAsync(string userContent, bool consent, string userContext, CancellationToken cancellationToken = default)
        {
            // On a first turn sessionGuid is null and is omitted from the JSON body.
            using var request = CreateRequest(HttpMethod.Post, "api/ai/editing-assistance", true, new AiRequest
            {
                sessionGuid = _currentSessionGuid,
                userContext = userContext,
                consent = consent,
                content = userContent
            });
            // SendAndReadResultAsync throws on an HTTP error or an unsuccessful envelope, so the
            // cached guid below only changes after a successful reply.
            var result = await SendAndReadResultAsync<ApiResultChat>(request, "L'IA n'a pas renvoye de resultat.", cancellationToken);
            // Stores the server's session guid so the next call to any chat method continues this
            // conversation.
            _currentSessionGuid = result.SessionGuid;
            return result;
        }

        /// <summary>
        /// Execute request to HELP_RESPONSE module
        /// </summary>
        public async Task<ApiResultChat> ExecuteResponseAsync(string userContent, bool consent, string userContext, CancellationToken cancellationToken = default)
        {
            // Same flow as the editing-assistance call, aimed at the question endpoint and sharing
            // the same session field.
            using var request = CreateRequest(HttpMethod.Post, "api/ai/ask-questions", true, new AiRequest
            {
                sessionGuid = _currentSessionGuid,
                userContext = userContext,
                consent = consent,
                content = userContent
            });
            var result = await SendAndReadResultAsync<ApiResultChat>(request, "L'IA n'a pas renvoye de resultat.", cancellationToken);
            _currentSessionGuid = result.SessionGuid;
            return result;
        }

        /// <summary>
        /// Execute request to USAGE_HELP module
        /// </summary>
        public async Task<ApiResultChat> ExecuteUsageHelpAsync(string userContent, bool consent, string userContext, CancellationToken cancellationToken = default)
        {
            using var request = CreateRequest(HttpMethod.Post, "api/ai/usage-help", true, new AiRequest
            {
                sessionGuid = _currentSessionGuid,
                userContext = userContext,
                consent = consent,
                content = userContent
            });
            var result = await SendAndReadResultAsync<ApiResultChat>(request, "L'IA n'a pas renvoye de resultat.", cancellationToken);
            _currentSessionGuid = result.SessionGuid;
            return result;
        }

        /// <summary>
        /// Streaming variant of the USAGE_HELP module. Yields each <see cref="StreamChatEvent"/> as soon as the
        /// server emits it — caller is responsible for routing tokens to the UI and surfacing
        /// <c>meta</c> / <c>error</c> events.
        /// </summary>
        public IAsyncEnumerable<StreamChatEvent> ExecuteUsageHelpStreamAsync(string userContent, bool consent, string userContext, CancellationToken cancellationToken = default)
            => StreamChatAsync("api/ai/usage-help/stream", userContent, consent, userContext, cancellationToken);

        /// <summary>
        /// Streaming variant of the HELP_REDAC module — same contract as <see cref="ExecuteUsageHelpStreamAsync"/>.
        /// </summary>
        public IAsyncEnumerable<StreamChatEvent> ExecuteHelpRedacStreamAsync(string userContent, bool consent, string userContext, CancellationToken cancellationToken = default)
            => StreamChatAsync("api/ai/editing-assistance/stream", userContent, consent, userContext, cancellationToken);

        /// <summary>
        /// As an async iterator, this body runs only when enumeration starts, so
        /// _currentSessionGuid is read then and not when the public method is called.
        /// </summary>
        private async IAsyncEnumerable<StreamChatEvent> StreamChatAsync(string url, string userContent, bool consent, string userContext, [EnumeratorCancellation] CancellationToken cancellationToken)
        {
            // The current session guid is sent as-is: none on a fresh chat, the cached one on a follow-up.
            var body = new AiRequest
            {
                sessionGuid = _currentSessionGuid,
                userContext = userContext,
                consent = consent,
                content = userContent
            };

            // Not wrapped in using here, because SendAndStreamAsync takes ownership of the request
            // and disposes it.
            var request = CreateRequest(HttpMethod.Post, url, true, body);
            // Events pass through as they arrive. If the consumer stops early, disposing the
            // enumerator disposes the inner request and response.
            await foreach (var evt in SendAndStreamAsync(request, cancellationToken))
            {
                // Meta carries the session guid — record it so the next turn reuses the same session.
                if (evt.Type == "meta" && evt.SessionGuid is { } guid && guid != Guid.Empty)
                    _currentSessionGuid = guid;

                yield return evt;
            }
        }

        /// <summary>
        /// Sends an authenticated SSE request and yields every parsed <see cref="StreamChatEvent"/>.
        /// Same headers / auth as CreateRequest, but bypasses SendAndReadResultAsync because the
        /// streaming endpoints return <c>text/event-stream</c> frames, not the JSON envelope.
        /// </summary>
        private async IAsyncEnumerable<StreamChatEvent> SendAndStreamAsync(HttpRequestMessage request, [EnumeratorCancellation] CancellationToken cancellationToken)
        {
            // Disposes the request when iteration finishes, fails or is abandoned.
            using (request)
            {
                // ResponseHeadersRead returns once the headers arrive, so frames can be read while
                // the server is still writing instead of after the whole body is buffered.
                using var response = await _httpClient.SendAsync(request, HttpCompletionOption.ResponseHeadersRead, cancellationToken);

                if (!response.IsSuccessStatusCode)
                {
                    var body = await response.Content.ReadAsStringAsync(cancellationToken);
                    _logger.LogError("HTTP stream {Path} failed: {StatusCode} {Body}", request.RequestUri, response.StatusCode, body);
                    // Because this is an iterator, the exception surfaces on the first
                    // MoveNextAsync, not when the stream method is called.
                    throw new Exception($"Erreur {response.StatusCode} : {body}");
                }

                using var stream = await response.Content.ReadAsStreamAsync(cancellationToken);
                using var reader = new StreamReader(stream);

                string? line;
                // ReadLineAsync returns null when the server closes the stream, which ends the
                // enumeration.
                while ((line = await reader.ReadLineAsync(cancellationToken)) is not null)
                {
                    // Only "data: " lines are consumed — the JSON payload itself carries the type discriminator.
                    if (line.Length == 0 || !line.StartsWith("data:", StringComparison.Ordinal))
                        continue;

                    // Drops the five-character "data:" prefix and surrounding spaces, so `data:
                    // {"type":"meta"}` becomes `{"type":"meta"}`. Each data line is parsed on its
                    // own, with no joining across lines.
                    var payload = line.Substring(5).Trim();
                    // A bare "data:" line carries nothing and is skipped.
                    if (payload.Length == 0)
                        continue;

                    // Declared outside the try because C# forbids yield return inside a try block
                    // that has a catch clause.
                    StreamChatEvent? evt = null;
                    try
                    {
                        // Deserialization yields null for a literal null payload, and that case is
                        // filtered out below.
                        evt = JsonSerializer.Deserialize<StreamChatEvent>(payload, _jsonOptions);
                    }
                    catch (JsonException ex)
                    {
                        // A malformed frame is logged and dropped, and reading carries on with the
                        // next line.
                        _logger.LogWarning(ex, "Failed to parse SSE payload: {Payload}", payload);
                    }

                    if (evt is not null)
                        yield return evt;
                }
            }
        }

        /// <summary>
        /// Execute request to get User history
        /// </summary>
        public async Task<ApiResultHistoryListe<HistoryListeSessionsSummaries>> ExecuteLoadHistoryAsync(int numPage, int pageSize)
        {
            // Page values go into the query string unchanged. This call takes no cancellation
            // token.
            var url = $"api/sessions/me/history?page={numPage}&pageSize={pageSize}";
            using var request = CreateRequest(HttpMethod.Get, url, true);
            return await SendAndReadResultAsync<ApiResultHistoryListe<HistoryListeSessionsSummaries>>(request, "L'IA n'a pas renvoye de resultat.");
        }

        /// <summary>
        /// Execute request to get Session Messages
        /// </summary>
        public async Task<ApiResultHistoryListe<SessionLoaded>> ExecuteLoadSessionAsync(Guid sessionGuid, int numPage, int pageSize)
        {
            var url = $"api/sessions/messages?SessionGuid={sessionGuid}&page={numPage}&pageSize={pageSize}";
            using var request = CreateRequest(HttpMethod.Get, url, true);
            var result = await SendAndReadResultAsync<ApiResultHistoryListe<SessionLoaded>>(request, "L'IA n'a pas renvoye de resultat.");
            // Set only after the load succeeds, so the next chat message continues the session
            // just opened.
            _currentSessionGuid = sessionGuid;
            return result;
        }
        /// <summary>
        /// Request to change the favorite of a session
        /// </summary>
        public async Task ExecuteFavoriteAsync(Guid guid, bool isFavorite)
        {
            using var request = CreateRequest(HttpMethod.Patch, "api/sessions/favorite", true, new FavoriteRequest
            {
                sessionGuid = guid,
                isFavorite = isFavorite
            });
            // This endpoint is checked by status code only. The response body is not read as an
            // envelope.
            using var response = await _httpClient.SendAsync(request);

            if (!response.IsSuccessStatusCode)
            {
                var body = await response.Content.ReadAsStringAsync();
                // The raw error body goes into the exception message for the caller to show or
                // log.
                throw new Exception($"Erreur {response.StatusCode} : {body}");
            }
        }

        /// <summary>
        /// Renames a session using the same status-only check as the favorite request.
        /// </summary>
        public async Task ExecuteUpdateSessionTitleAsync(Guid sessionGuid, string title)
        {
            using var request = CreateRequest(HttpMethod.Patch, "api/sessions/title", true, new UpdateSessionTitleRequest
            {
                sessionGuid = sessionGuid,
                title = title
            });

            using var response = await _httpClient.SendAsync(request);

            if (!response.IsSuccessStatusCode)
            {
                var body = await response.Content.ReadAsStringAsync();
                throw new Exception($"Erreur {response.StatusCode} : {body}");
            }
        }
        /// <summary>
        /// Request to report a message (and all messages before it)
        /// </summary>
        public async Task<bool> ExecuteReportAsync(Guid sessionguid, Guid messageGuid, string comment = null)
        {

            // The report is sent with an empty messages collection alongside the target message
            // guid and the optional comment.
            using var request = CreateRequest(HttpMethod.Patch, "api/sessions/report", true, new ReportRequest
            {
                sessionGuid = sessionguid,
                messageGuid= messageGuid,
                content = comment,
                messages = new JArray()
            });;
            // For bool, Result can never be null, so only the envelope's Success flag decides. A
            // successful reply whose Result is false is returned as false, not thrown.
            return await SendAndReadResultAsync<bool>(request, "L'API n'a pas renvoye de resultat.");

        }
        #region "Internal methods"

        /// <summary>
        /// Create a request with the right headers and authent
        /// </summary>
        private HttpRequestMessage CreateRequest(HttpMethod method, string url, bool includeAuthorization = true, object body = null)
        {
            // A relative url is resolved against the HttpClient BaseAddress at send time.
            var request = new HttpRequestMessage(method, url);

            request.Headers.Add(ApiKeyHeaderName, _apiKey);
            request.Headers.Accept.Add(new MediaTypeWithQualityHeaderValue("*/*"));

            if (includeAuthorization)
            {
                // The token is captured when the request is created. Before a successful login the
                // scheme is sent with a null token.
                request.Headers.Authorization =
                    new AuthenticationHeaderValue("Bearer", _jwtToken);
            }

            if (body != null)
            {
                // Serialized with the shared options, so names are camel-cased and null properties
                // are omitted.
                request.Content = JsonContent.Create(body, options: _jsonOptions);
            }

            return request;
        }

        /// <summary>
        /// Send the request and read the result from the API envelope
        /// </summary>
        private async Task<T> SendAndReadResultAsync<T>(
           HttpRequestMessage request,
           string defaultErrorMessage,
           CancellationToken cancellationToken = default)
        {
            // Disposes the request, including its JSON content, after the response is processed.
            using (request)
            {
                _logger.LogDebug("HTTP {Method} {Path}", request.Method, request.RequestUri);

                var response = await _httpClient.SendAsync(request, cancellationToken);

                if (!response.IsSuccessStatusCode)
                {
                    var body = await response.Content.ReadAsStringAsync(cancellationToken);
                    _logger.LogError("HTTP {Method} {Path} failed: {StatusCode} {Body}", request.Method, request.RequestUri, response.StatusCode, body);
                    throw new Exception($"Erreur {response.StatusCode} : {body}");
                }

                // Reads the envelope, which carries Success, Result and Message.
                var result = await response.Content.ReadFromJsonAsync<ApiResponse<T>>(_jsonOptions, cancellationToken);

                // Both conditions must hold. For example, Success true with a null reference-type
                // Result still falls through to the throw below.
                if (result?.Success == true && result.Result != null)
                {
                    _logger.LogDebug("HTTP {Method} {Path} succeeded", request.Method, request.RequestUri);
                    return result.Result;
                }

                _logger.LogWarning("HTTP {Method} {Path} returned unsuccessful payload: {Message}", request.Method, request.RequestUri, result?.Message);
                // Prefers the server's Message and falls back to the caller's default text when
                // there is none.
                throw new Exception(result?.Message ?? defaultErrorMessage);
            }
        }

        /// <summary>
        /// Returns null until a login has produced a token.
        /// </summary>
        public string GetJwtToken()
        {
            return _jwtToken;
        }
        /// <summary>
        /// Reset the current session
        /// </summary>
        public void ResetSession()
        {
            // The next chat call omits the session guid and so starts a new session.
            _currentSessionGuid = null;
        }
        #endregion
    }
}
