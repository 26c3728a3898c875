/*
 * Owns one HttpClient per instance and releases it through IDisposable, with Newtonsoft.Json
 * available for the bodies. The method types set the call order: UploadAttachmentAsync turns JPEG
 * bytes and a file name into a string token, and CreateTicketAsync then takes that token with the
 * request and yields a long id.
 */
using System;
using System.Net.Http;
using System.Net.Http.Headers;
using System.Runtime.CompilerServices;
using System.Threading.Tasks;
using Torlavo.Controles.DemandeModification.Models;
using Newtonsoft.Json;

namespace Torlavo.Controles.DemandeModification.Services;

internal sealed class ZendeskService : IDisposable
{
    /// <summary>
    /// Static and read-only, so every instance works against the same base address.
    /// </summary>
    private static readonly string BaseUrl = "";

    private readonly HttpClient _http;

    [MethodImpl(MethodImplOptions.NoInlining)]
    internal ZendeskService()
    {
    }

    [MethodImpl(MethodImplOptions.NoInlining)]
    internal Task<string> UploadAttachmentAsync(byte[] jpeg, string filename)
    {
        return null;
    }

    [MethodImpl(MethodImplOptions.NoInlining)]
    internal Task<long> CreateTicketAsync(ModificationRequest req, string attachmentToken)
    {
        return null;
    }

    /// <summary>
    /// Takes the response body as a string that was read before the call, next to the response
    /// itself.
    /// </summary>
    [MethodImpl(MethodImplOptions.NoInlining)]
    private static Task EnsureSuccessAsync(HttpResponseMessage response, string responseBody)
    {
        return null;
    }

    [MethodImpl(MethodImplOptions.NoInlining)]
    private static string ExtractZendeskError(string responseBody)
    {
        return null;
    }

    [MethodImpl(MethodImplOptions.NoInlining)]
    public void Dispose()
    {
    }
}
