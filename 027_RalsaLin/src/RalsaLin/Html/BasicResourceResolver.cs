using System;
using System.IO;
using RalsaLin.IO;

namespace RalsaLin.Html
{
	internal class BasicResourceResolver : IResourceResolver
	{
		public BasicResourceResolver(Uri baseAddress)
		{
			this.BaseAddress = baseAddress;
		}

		public Uri BaseAddress { get; }

		public MemoryStream Read(string uriString, string type)
		{
			Uri uri = this.GetUri(uriString);

			if (uri == null)
				return null;

			if (uri.IsFile)
			{
				if (!File.Exists(uri.LocalPath))
					return null;
			}
			else
			{
				if (!StreamHelper.CheckUri(uri))
					return null;
			}

			return StreamHelper.ReadAll(uri);
		}

		public Uri GetUri(string uriString)
		{
			// Standard format to allow Uri behave correctly without messing up things.
			if (uriString.StartsWith("//"))
				uriString = (this.BaseAddress?.Scheme ?? "https") + ":" + uriString;

			// Try to create as absolute uri
			if (Environment.OSVersion.Platform == PlatformID.Unix && uriString.StartsWith("/") && this.BaseAddress != null && Uri.TryCreate(this.BaseAddress, uriString, out Uri absoluteUri))
				return absoluteUri;
			if (Uri.TryCreate(uriString, UriKind.Absolute, out absoluteUri))
				return absoluteUri;

			// Try to create as relative uri
			if (this.BaseAddress != null && Uri.TryCreate(this.BaseAddress, uriString, out Uri relativeUri))
				return relativeUri;

			// Fallback as local path
			return new Uri(Path.GetFullPath(uriString));
		}
	}
}
