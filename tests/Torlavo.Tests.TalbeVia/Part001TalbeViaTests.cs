using System;
using System.Collections.Generic;
using System.Net;
using System.Net.Http;
using System.Net.Sockets;
using System.Threading.Tasks;
using LiciaApi;
using Microsoft.Extensions.Logging.Abstractions;
using Microsoft.Extensions.Options;
using TalbeVia.Configuration;
using TalbeVia.Models;
using TalbeVia.Services;
using Xunit;

namespace Torlavo.Tests.TalbeVia
{
    /// <summary>
    /// HttpIAService against the API stand-in on 127.0.0.1, its base address and key taken from
    /// ApiSettings as App does: the stand-in refuses every licence.
    /// </summary>
    public class Part001TalbeViaTests : IDisposable
    {
        private readonly string _baseUrl;
        private readonly LiciaApiServer _server;

        public Part001TalbeViaTests()
        {
            var probe = new TcpListener(IPAddress.Loopback, 0);
            probe.Start();
            _baseUrl = $"http://127.0.0.1:{((IPEndPoint)probe.LocalEndpoint).Port}/";
            probe.Stop();
            _server = new LiciaApiServer(_baseUrl, "clef-api");
        }

        public void Dispose() => _server.Dispose();

        private HttpIAService Service()
        {
            var settings = new ApiSettings { BaseUrl = _baseUrl, ApiKey = "clef-api" };
            var client = new HttpClient { BaseAddress = new Uri(settings.BaseUrl) };
            return new HttpIAService(client, Options.Create(settings), NullLogger<HttpIAService>.Instance);
        }

        private static async Task<List<StreamChatEvent>> Ask(IAsyncEnumerable<StreamChatEvent> stream)
        {
            var events = new List<StreamChatEvent>();
            await foreach (var evt in stream) events.Add(evt);
            return events;
        }

        [Fact]
        public async Task TheLicenceIsRefusedAtLoginAndTheQuestionThen()
        {
            // The login is the assistant's licence check: it refuses the licence and gives no token, so
            // the question streamed next (as ChatViewModel.SendMessageAsync sends it) fails, and the chat
            // shows its unreachable-service message.
            var service = Service();
            await service.AuthenticateAsync("LIC-001");
            Assert.Null(service.GetJwtToken());
            var error = await Assert.ThrowsAsync<Exception>(() => Ask(service.ExecuteUsageHelpStreamAsync("Où est le DPE ?", true, "")));
            Assert.Contains("Unauthorized", error.Message);
        }
    }
}
