using System;
using System.Globalization;
using System.IO;
using System.Linq;
using System.Reflection;

namespace RalsaLin.Web
{
    /// <summary>
    /// Contains helper methods for the web projects.
    /// </summary>
    internal static class AspNetHelper
    {
        /// <summary>
        /// Exports a normalized document to the client application.
        /// </summary>
        /// <typeparam name="TSaveOptions">Type of the save options.</typeparam>
        /// <param name="httpResponse">Instance of System.Web.HttpResponse or System.Net.Http.HttpResponseMessage.</param>
        /// <param name="fileName">Name of the file.</param>
        /// <param name="options">The save options.</param>
        /// <param name="contentType">The MIME content type of the response body.</param>
        /// <param name="copyToMemoryStream">
        /// Is the document copied to a memory stream first before sent to the client. Prevents invalid or unsafe HTTP headers to be sent when exception occurs in the middle of transfering the document.
        /// Ignored when System.Net.Http.HttpResponseMessage is used.
        /// </param>
        /// <param name="saveAction">The save action.</param>
        public static void Save<TSaveOptions>(object httpResponse, string fileName, TSaveOptions options, string contentType, bool copyToMemoryStream, Action<Stream, TSaveOptions> saveAction)
        {
            if (httpResponse == null)
                throw new ArgumentNullException(nameof(httpResponse));
            if (fileName == null)
                throw new ArgumentNullException(nameof(fileName));
            if (options == null)
                throw new ArgumentNullException(nameof(options));
            // The file name goes into the quoted header as is; a quote inside it would end the
            // quoted value early.
            var contentDisposition = string.Format(CultureInfo.InvariantCulture, "attachment; filename=\"{0}\"", fileName);
            var httpResponseType = httpResponse.GetType();
            // The types are matched by name and used through reflection, so this works without
            // referencing either System.Web or System.Net.Http.
            if (Util.IsType(httpResponseType, "System.Net.Http.HttpResponseMessage, System.Net.Http"))
            {
                byte[] bytes = null;
                // This path always buffers the whole document in memory, whatever
                // copyToMemoryStream says.
                using (var memoryStream = new MemoryStream())
                {
                    saveAction(memoryStream, options);
                    bytes = memoryStream.ToArray();
                }
                var byteArrayContent = Activator.CreateInstance(httpResponseType.Assembly.GetType("System.Net.Http.ByteArrayContent"), bytes);
                var headers = byteArrayContent.GetType().GetProperty("Headers").GetValue(byteArrayContent, null);
                var addHeaderAction = headers.GetType().GetMethod("Add", new Type[] { typeof(string), typeof(string) });
                addHeaderAction.Invoke(headers, new object[] { "Content-Type", contentType });
                addHeaderAction.Invoke(headers, new object[] { "Content-Disposition", contentDisposition });
                httpResponseType.GetProperty("Content").SetValue(httpResponse, byteArrayContent, null);
            }
            else if (Util.IsType(httpResponseType, "System.Web.HttpResponse, System.Web", "System.Web.HttpResponseBase, System.Web"))
            {
                // Clear discards output already buffered so that only the document is sent.
                httpResponseType.GetMethod("Clear").Invoke(httpResponse, null);
                httpResponseType.GetProperty("ContentType").SetValue(httpResponse, contentType, null);
                httpResponseType.GetMethod("AddHeader").Invoke(httpResponse, new object[] { "Content-Disposition", contentDisposition });
                if (copyToMemoryStream)
                {
                    // Prevents invalid or unsafe HTTP headers to be sent when exception occurs in the middle of transfering the document.
                    using (var memoryStream = new MemoryStream())
                    {
                        saveAction(memoryStream, options);
                        memoryStream.WriteTo((Stream)httpResponseType.GetProperty("OutputStream").GetValue(httpResponse, null));
                    }
                }
                else
                    saveAction((Stream)httpResponseType.GetProperty("OutputStream").GetValue(httpResponse, null), options);
                // End stops the request after the document is sent. In ASP.NET this usually raises
                // ThreadAbortException, so no code after this call in the caller runs.
                httpResponseType.GetMethod("End").Invoke(httpResponse, null);
            }
            else
                throw new ArgumentException("Parameter is not of type System.Web.HttpResponse, System.Web.HttpResponseBase or System.Net.Http.HttpResponseMessage. Use Response property of the HttpApplication, HttpContext, Page or UserControl classes as a parameter.", nameof(httpResponse));
        }
    }
}
