// Stand-in for the LiciA assistant's web API, which can't be reached here: the routes that 001's
// HttpIAService calls, served by an HttpListener on 127.0.0.1 and kept in memory. Login gives a
// token for the licence sent; the "assistant" streams back the question it got (no AI behind it).
// Run by hand: dotnet build/bin/stubs/LiciaApi/LiciaApi/LiciaApi.dll [prefix] [api key]
using System;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using System.Net;
using System.Text;
using System.Text.Json;
using System.Text.Json.Nodes;
using System.Threading.Tasks;

namespace LiciaApi
{
    public sealed class LiciaApiServer : IDisposable
    {
        private sealed class Message { public Guid Guid = Guid.NewGuid(); public bool IsUser; public string Content; }

        private sealed class Session
        {
            public Guid Guid = Guid.NewGuid();
            public string Owner, Mode, Title, ReportedAtUtc;
            public bool IsFavorite;
            public DateTime UpdatedAtUtc = DateTime.UtcNow;
            public List<Message> Messages = new List<Message>();
        }

        private static readonly JsonSerializerOptions Json = new JsonSerializerOptions { PropertyNamingPolicy = JsonNamingPolicy.CamelCase };
        private readonly HttpListener _listener = new HttpListener();
        private readonly string _apiKey;
        private readonly Dictionary<string, string> _licenceByToken = new Dictionary<string, string>();
        private readonly List<Session> _sessions = new List<Session>();

        public LiciaApiServer(string prefix, string apiKey)
        {
            _apiKey = apiKey;
            _listener.Prefixes.Add(prefix);
            _listener.Start();
            Task.Run(Loop);
        }

        public static void Main(string[] args)
        {
            using var server = new LiciaApiServer(args.Length > 0 ? args[0] : "http://127.0.0.1:5079/", args.Length > 1 ? args[1] : "");
            Console.WriteLine("LiciA API stand-in listening; Enter stops it.");
            Console.ReadLine();
        }

        private async Task Loop()
        {
            while (_listener.IsListening)
            {
                HttpListenerContext context;
                try { context = await _listener.GetContextAsync(); } catch { return; }
                lock (_sessions)
                {
                    try { Serve(context.Request, context.Response); }
                    catch (Exception ex) { Reply(context.Response, 500, new { success = false, message = ex.Message }); }
                }
            }
        }

        private void Serve(HttpListenerRequest request, HttpListenerResponse response)
        {
            string path = request.Url.AbsolutePath.Trim('/');
            if ((request.Headers["X-API-KEY"] ?? "") != _apiKey) { Reply(response, 401, new { success = false, message = "API key refused" }); return; }
            JsonNode body = request.HasEntityBody ? JsonNode.Parse(new StreamReader(request.InputStream).ReadToEnd()) : null;

            if (path == "api/auth/torlavo/login")
            {
                string token = Guid.NewGuid().ToString("N");
                _licenceByToken[token] = (string)body["licenseNumber"];
                Reply(response, 200, new { success = true, result = new { token } });
                return;
            }

            string auth = request.Headers["Authorization"] ?? "";
            if (!auth.StartsWith("Bearer ") || !_licenceByToken.TryGetValue(auth.Substring(7).Trim(), out string licence))
            {
                Reply(response, 401, new { success = false, message = "Not signed in" });
                return;
            }
            List<Session> mine = _sessions.Where(s => s.Owner == licence).ToList();
            Session Find(string guid) => mine.FirstOrDefault(s => s.Guid.ToString() == guid);

            switch (path)
            {
                case "api/ai/usage-help/stream":
                case "api/ai/editing-assistance/stream":
                    Chat(response, mine, licence, path.Split('/')[2], body);
                    return;
                case "api/sessions/me/history":
                    Page(request, response, mine.OrderByDescending(s => s.UpdatedAtUtc).Select(s => (object)new
                    {
                        guid = s.Guid, mode = s.Mode, title = s.Title, isFavorite = s.IsFavorite,
                        lastUserMessage = s.Messages.LastOrDefault(m => m.IsUser)?.Content,
                        lastAssistantMessage = s.Messages.LastOrDefault(m => !m.IsUser)?.Content,
                        updatedAtUtc = s.UpdatedAtUtc.ToString("o"), reportedAtUtc = s.ReportedAtUtc
                    }));
                    return;
                case "api/sessions/messages":
                    Session loaded = Find(request.QueryString["SessionGuid"]);
                    if (loaded == null) { Reply(response, 404, new { success = false, message = "Unknown session" }); return; }
                    Page(request, response, Enumerable.Reverse(loaded.Messages).Select(m => (object)new { guid = m.Guid, isUser = m.IsUser, content = m.Content }));
                    return;
            }

            Session session = Find((string)body?["sessionGuid"]);
            if (session == null) { Reply(response, 404, new { success = false, message = "Unknown session" }); return; }
            switch (path)
            {
                case "api/sessions/favorite":
                    session.IsFavorite = (bool)body["isFavorite"];
                    Reply(response, 200, new { success = true, result = true });
                    return;
                case "api/sessions/title":
                    session.Title = (string)body["title"];
                    Reply(response, 200, new { success = true, result = true });
                    return;
                case "api/sessions/report":
                    bool known = session.Messages.Any(m => !m.IsUser && m.Guid.ToString() == (string)body["messageGuid"]);
                    if (known) session.ReportedAtUtc = DateTime.UtcNow.ToString("o");
                    Reply(response, 200, known ? new { success = true, result = true } : new { success = false, message = "Unknown message" });
                    return;
            }
            Reply(response, 404, new { success = false, message = "No route " + path });
        }

        /// <summary>
        /// Streams the answer as server-sent events: meta, the answer word by word, then done.
        /// An unknown or missing sessionGuid opens a new session.
        /// </summary>
        private void Chat(HttpListenerResponse response, List<Session> mine, string licence, string mode, JsonNode body)
        {
            string question = (string)body["content"];
            Session session = mine.FirstOrDefault(s => s.Guid.ToString() == (string)body["sessionGuid"]);
            if (session == null)
            {
                session = new Session { Owner = licence, Mode = mode, Title = question.Length > 40 ? question.Substring(0, 40) : question };
                _sessions.Add(session);
            }
            var asked = new Message { IsUser = true, Content = question };
            var answer = new Message { Content = "Vous avez demandé : " + question };
            session.Messages.Add(asked);
            session.Messages.Add(answer);
            session.UpdatedAtUtc = DateTime.UtcNow;

            response.ContentType = "text/event-stream";
            response.SendChunked = true;
            using var writer = new StreamWriter(response.OutputStream, new UTF8Encoding(false));
            void Send(object evt) { writer.Write("data: " + JsonSerializer.Serialize(evt, Json) + "\n\n"); writer.Flush(); }
            Send(new { type = "meta", sessionGuid = session.Guid, responseWithDocuments = false });
            foreach (string piece in answer.Content.Split(' ').Select((w, i) => i == 0 ? w : " " + w))
                Send(new { type = "delta", content = piece });
            Send(new { type = "done", messageGuid = asked.Guid, assistantMessageGuid = answer.Guid });
        }

        private static void Page(HttpListenerRequest request, HttpListenerResponse response, IEnumerable<object> all)
        {
            int page = int.Parse(request.QueryString["page"]), size = int.Parse(request.QueryString["pageSize"]);
            List<object> items = all.ToList();
            Reply(response, 200, new { success = true, result = new { items = items.Skip((page - 1) * size).Take(size), hasNextPage = items.Count > page * size } });
        }

        private static void Reply(HttpListenerResponse response, int status, object payload)
        {
            byte[] bytes = Encoding.UTF8.GetBytes(JsonSerializer.Serialize(payload, Json));
            response.StatusCode = status;
            response.ContentType = "application/json";
            response.OutputStream.Write(bytes, 0, bytes.Length);
            response.Close();
        }

        public void Dispose() => _listener.Close();
    }
}
