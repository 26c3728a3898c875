/*
 * Builds the arguments for a resource from its Uri and type string, then hands them to Invoke.
 */
using System;

namespace RalsaLin.Html
{
    internal interface IResourceLoadingEventSender
    {
        IResourceLoadingEventArgs CreateArgs(Uri uri, String type);
        void Invoke(IResourceLoadingEventArgs args);
    }
}
