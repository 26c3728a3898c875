using System;
using System.Collections.Generic;
using System.Linq;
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
    /// ApiSettings as App does.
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

        private HttpIAService Service(string apiKey = "clef-api")
        {
            var settings = new ApiSettings { BaseUrl = _baseUrl, ApiKey = apiKey };
            var client = new HttpClient { BaseAddress = new Uri(settings.BaseUrl) };
            return new HttpIAService(client, Options.Create(settings), NullLogger<HttpIAService>.Instance);
        }

        private static async Task<List<StreamChatEvent>> Ask(IAsyncEnumerable<StreamChatEvent> stream)
        {
            var events = new List<StreamChatEvent>();
            await foreach (var evt in stream) events.Add(evt);
            return events;
        }

        private static string Answer(List<StreamChatEvent> events) =>
            string.Concat(events.Where(e => e.Type == "delta").Select(e => e.Content));

        [Fact]
        public async Task LoginThenStreamedAnswersStayInOneSessionUntilReset()
        {
            var service = Service();
            await service.AuthenticateAsync("LIC-001");
            Assert.False(string.IsNullOrEmpty(service.GetJwtToken()));

            var first = await Ask(service.ExecuteUsageHelpStreamAsync("Où est le DPE ?", true, ""));
            Assert.Equal(new[] { "meta", "delta", "done" }, first.Select(e => e.Type).Distinct());
            Assert.Equal("Vous avez demandé : Où est le DPE ?", Answer(first));

            var second = await Ask(service.ExecuteUsageHelpStreamAsync("Et l'audit ?", true, ""));
            Assert.Equal(first[0].SessionGuid, second[0].SessionGuid);

            service.ResetSession();
            var third = await Ask(service.ExecuteHelpRedacStreamAsync("Reformule ce texte", true, ""));
            Assert.NotEqual(first[0].SessionGuid, third[0].SessionGuid);
        }

        [Fact]
        public async Task HistoryListsSessionsAndLoadsTheirMessagesNewestFirst()
        {
            var service = Service();
            await service.AuthenticateAsync("LIC-001");
            var chat = await Ask(service.ExecuteHelpRedacStreamAsync("Corrige ce texte", false, ""));

            var history = await service.ExecuteLoadHistoryAsync(1, 10);
            var session = Assert.Single(history.Items);
            Assert.Equal("editing-assistance", session.Mode);
            Assert.False(history.HasNextPage);

            var messages = await service.ExecuteLoadSessionAsync(session.Guid, 1, 50);
            Assert.Equal(new[] { false, true }, messages.Items.Select(m => m.isUser));
            Assert.Equal(chat.Last().AssistantMessageGuid, messages.Items[0].guid);
        }

        [Fact]
        public async Task FavouriteTitleAndReportAreSavedOnTheSession()
        {
            var service = Service();
            await service.AuthenticateAsync("LIC-001");
            var chat = await Ask(service.ExecuteUsageHelpStreamAsync("Question", true, ""));
            Guid session = chat[0].SessionGuid!.Value;

            await service.ExecuteFavoriteAsync(session, true);
            await service.ExecuteUpdateSessionTitleAsync(session, "Mon titre");
            Assert.True(await service.ExecuteReportAsync(session, chat.Last().AssistantMessageGuid!.Value, "Faux"));

            var listed = Assert.Single((await service.ExecuteLoadHistoryAsync(1, 10)).Items);
            Assert.True(listed.IsFavorite);
            Assert.Equal("Mon titre", listed.Title);
            Assert.False(string.IsNullOrEmpty(listed.ReportedAtUtc));
        }

        [Fact]
        public async Task RefusedCallsSurfaceAsErrors()
        {
            // A refused login leaves no token, and the chat is then refused by the server.
            var refused = Service("autre-clef");
            await refused.AuthenticateAsync("LIC-001");
            Assert.Null(refused.GetJwtToken());
            var error = await Assert.ThrowsAsync<Exception>(() => Ask(refused.ExecuteUsageHelpStreamAsync("Question", true, "")));
            Assert.Contains("Unauthorized", error.Message);

            // An unsuccessful envelope throws with the server's message; a failed status throws too.
            var service = Service();
            await service.AuthenticateAsync("LIC-001");
            var chat = await Ask(service.ExecuteUsageHelpStreamAsync("Question", true, ""));
            error = await Assert.ThrowsAsync<Exception>(() => service.ExecuteReportAsync(chat[0].SessionGuid!.Value, Guid.NewGuid()));
            Assert.Equal("Unknown message", error.Message);
            await Assert.ThrowsAsync<Exception>(() => service.ExecuteFavoriteAsync(Guid.NewGuid(), true));
        }
    }
}
