/*
 * Lets a resource-loading event intercept each read before it reaches a fallback resolver. Read
 * resolves the requested address against the fallback's base and raises the event. The handler's
 * answer then decides the result: nothing, a stream over bytes the handler supplied, or a read
 * from the fallback using the possibly rewritten address.
 */
using RalsaLin.Html.Style;
using System;
using System.IO;

namespace RalsaLin.Html
{
    internal class LoadingEventResourceResolver : IResourceResolver
    {
        private readonly IResourceLoadingEventSender resourceLoadingEventSender;
        private IResourceResolver fallbackResourceResolver;


        public LoadingEventResourceResolver(IResourceLoadingEventSender resourceLoadingEventSender, IResourceResolver fallbackResourceResolver)
        {
            this.resourceLoadingEventSender = resourceLoadingEventSender;
            this.fallbackResourceResolver = fallbackResourceResolver;
        }

        public Uri BaseAddress
        {
            get { return fallbackResourceResolver.BaseAddress; }
        }

        public MemoryStream Read(string uri, string type)
        {
            if (resourceLoadingEventSender != null)
            {
                // The event gets a Uri resolved by BasicResourceResolver against BaseAddress
                // rather than the raw string the caller passed.
                var resolver = new BasicResourceResolver(BaseAddress);
                var args = resourceLoadingEventSender.CreateArgs(resolver.GetUri(uri), type);
                resourceLoadingEventSender.Invoke(args);

                if (args.Cancel)
                    return null;

                if (args.Data != null)
                    return new MemoryStream(args.Data);

                // A handler may replace args.Uri, and the fallback then reads that address instead
                // of the requested one.
                uri = args.Uri.ToString();
            }

            return fallbackResourceResolver.Read(uri, type);
        }
    }
}
