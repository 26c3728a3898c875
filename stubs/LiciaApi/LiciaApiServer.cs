// Stand-in for the LiciA assistant's web API, which can't be reached here, served by an HttpListener on
// 127.0.0.1. Its login (api/auth/torlavo/login, the licence check of the assistant's service) refuses
// every licence, as the licence server's stand-in does: no token is given, so every other route of 001's
// HttpIAService is answered "Not signed in".
// Run by hand: dotnet build/bin/stubs/LiciaApi/LiciaApi/LiciaApi.dll [prefix] [api key]
using System;
using System.Net;
using System.Text;
using System.Text.Json;
using System.Threading.Tasks;

namespace LiciaApi
{
    public sealed class LiciaApiServer : IDisposable
    {
        private static readonly JsonSerializerOptions Json = new JsonSerializerOptions { PropertyNamingPolicy = JsonNamingPolicy.CamelCase };
        private readonly HttpListener _listener = new HttpListener();
        private readonly string _apiKey;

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
                Serve(context.Request, context.Response);
            }
        }

        private void Serve(HttpListenerRequest request, HttpListenerResponse response)
        {
            string path = request.Url.AbsolutePath.Trim('/');
            if ((request.Headers["X-API-KEY"] ?? "") != _apiKey) { Reply(response, 401, new { success = false, message = "API key refused" }); return; }
            if (path == "api/auth/torlavo/login")
                Reply(response, 401, new { success = false, message = "Licence inconnue" });
            else
                Reply(response, 401, new { success = false, message = "Not signed in" });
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
