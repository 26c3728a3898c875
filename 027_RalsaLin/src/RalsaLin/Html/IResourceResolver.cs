/*
 * Reads a resource, named by a uri string and a type, into a MemoryStream, alongside a BaseAddress
 * Uri.
 */
using System;
using System.IO;

namespace RalsaLin.Html
{
    internal interface IResourceResolver
    {
        Uri BaseAddress { get; }
        MemoryStream Read(String uri, String type);
    }
}
