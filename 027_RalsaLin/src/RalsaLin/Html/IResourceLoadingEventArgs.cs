/*
 * Carries a resource's Uri and bytes to a loading handler; Cancel, Uri and Data all have setters,
 * so a handler can change any of them.
 */
using System;

namespace RalsaLin.Html
{
    internal interface IResourceLoadingEventArgs
    {
        Boolean Cancel { get; set; }
        Uri Uri { get; set; }
        Byte[] Data { get; set; }
    }
}
