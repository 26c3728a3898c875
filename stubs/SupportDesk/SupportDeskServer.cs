// Stand-in for the support desk's ticket API, which can't be reached here: the two routes that 013's
// ZendeskService calls (an upload, then a ticket that names the upload's token), served by an HttpListener on
// 127.0.0.1 and kept in memory. Calls without Basic credentials get 401; a ticket without a comment body or
// naming an unknown upload gets 422 with the error details. No real account or credentials behind it.
// Run by hand: mono build/bin/stubs/SupportDesk/SupportDesk/SupportDesk.exe [prefix], e.g. http://127.0.0.1:8766/
using System;
using System.Collections.Generic;
using System.IO;
using System.Net;
using System.Text;
using System.Threading.Tasks;
using Newtonsoft.Json;
using Newtonsoft.Json.Linq;

namespace SupportDesk
{
    public sealed class SupportDeskServer : IDisposable
    {
        public sealed class Ticket { public long Id; public JObject Body; public List<byte[]> Attachments = new List<byte[]>(); }

        private readonly HttpListener _listener = new HttpListener();
        private readonly Dictionary<string, byte[]> _uploads = new Dictionary<string, byte[]>();

        /// <summary>The tickets received, in order.</summary>
        public List<Ticket> Tickets { get; } = new List<Ticket>();

        public SupportDeskServer(string prefix)
        {
            _listener.Prefixes.Add(prefix);
            _listener.Start();
            Task.Run(Loop);
        }

        public static void Main(string[] args)
        {
            string prefix = args.Length > 0 ? args[0] : "http://127.0.0.1:8766/";
            using (new SupportDeskServer(prefix))
            {
                Console.WriteLine("Support desk stand-in on " + prefix + "api/v2/ ; Enter stops it.");
                Console.ReadLine();
            }
        }

        private async Task Loop()
        {
            while (_listener.IsListening)
            {
                HttpListenerContext context;
                try { context = await _listener.GetContextAsync(); } catch { return; }
                lock (Tickets)
                {
                    try { Serve(context.Request, context.Response); }
                    catch (Exception ex) { Reply(context.Response, 500, new { error = "ServerError", description = ex.Message }); }
                }
            }
        }

        private void Serve(HttpListenerRequest request, HttpListenerResponse response)
        {
            string auth = request.Headers["Authorization"] ?? "";
            if (!auth.StartsWith("Basic ") || !Encoding.ASCII.GetString(Convert.FromBase64String(auth.Substring(6))).Contains("/token:"))
            {
                Reply(response, 401, new { error = "Couldn't authenticate you" });
                return;
            }
            byte[] body;
            using (var ms = new MemoryStream()) { request.InputStream.CopyTo(ms); body = ms.ToArray(); }
            string path = request.Url.AbsolutePath;
            if (request.HttpMethod == "POST" && path.EndsWith("/api/v2/uploads.json"))
            {
                string token = Guid.NewGuid().ToString("N");
                _uploads[token] = body;
                Reply(response, 201, new { upload = new { token, attachment = new { file_name = request.QueryString["filename"], size = body.Length } } });
            }
            else if (request.HttpMethod == "POST" && path.EndsWith("/api/v2/tickets.json"))
            {
                JObject ticket = JObject.Parse(Encoding.UTF8.GetString(body))["ticket"] as JObject ?? new JObject();
                var errors = new JObject();
                if (string.IsNullOrWhiteSpace((string)ticket["comment"]?["body"]))
                    errors["comment.body"] = new JArray(new JObject { ["description"] = "Description : ne peut pas être vide", ["error"] = "BlankValue" });
                var created = new Ticket { Body = ticket };
                foreach (JToken token in (ticket["comment"]?["uploads"] as JArray) ?? new JArray())
                    if (_uploads.TryGetValue((string)token ?? "", out byte[] data)) created.Attachments.Add(data);
                    else errors["comment.uploads"] = new JArray(new JObject { ["description"] = "Pièce jointe inconnue : " + token, ["error"] = "InvalidValue" });
                if (errors.Count > 0)
                {
                    Reply(response, 422, new { error = "RecordInvalid", description = "Record validation errors", details = errors });
                    return;
                }
                created.Id = Tickets.Count + 1;
                Tickets.Add(created);
                Console.WriteLine("Ticket " + created.Id + " : " + ticket["subject"] + " (" + created.Attachments.Count + " pièce(s) jointe(s))");
                Reply(response, 201, new { ticket = new { id = created.Id, subject = (string)ticket["subject"], status = "new" } });
            }
            else Reply(response, 404, new { error = "InvalidEndpoint" });
        }

        private static void Reply(HttpListenerResponse response, int status, object value)
        {
            byte[] bytes = Encoding.UTF8.GetBytes(JsonConvert.SerializeObject(value));
            response.StatusCode = status;
            response.ContentType = "application/json; charset=utf-8";
            response.OutputStream.Write(bytes, 0, bytes.Length);
            response.Close();
        }

        public void Dispose() { _listener.Close(); }
    }
}
