/*
 * Stream over a web response's body; disposing it disposes the body stream first and then closes
 * the response itself.
 */
using System.Net;

namespace RalsaLin.IO
{
	// Streams a WebResponse
	internal sealed class WebResponseStream : TransformStream
	{
		private WebResponse webResponse;

		public WebResponseStream(WebResponse webResponse) : base(webResponse.GetResponseStream(), false)
		{
			this.webResponse = webResponse;
		}

		#region Dispose Members

		protected override void Dispose(bool disposing)
		{
			base.Dispose(disposing);

			if (disposing && this.webResponse != null)
			{
				this.webResponse.Close();
			}
			this.webResponse = null;
		}

		#endregion
	}
}
