/*
 * Holds the fixed table of known header ids with their canonical names and options, and answers
 * questions about ids from it. Header and HeaderCollection call GetHeaderOptions, GetName, GetId
 * and GetStructure to turn names into ids, decide whether an empty body is allowed and pick the
 * HeaderStructure type for a header. Custom and Extension ids have no table entry and get their
 * own branches wherever the table would otherwise be indexed. The name properties are plain table
 * lookups.
 */
namespace RalsaLin.Mime
{
    #region Using Directives

    using System;
    using System.Collections.Generic;
    using RalsaLin.Mime.HeaderStructures;

    #endregion

    internal static class Headers
    {
        #region Members

        /// <summary>
        /// Each known id maps to its canonical name and options; GetName returns these names and
        /// GetId matches against them case-insensitively. Structured entries also carry the
        /// formatted bit, and Subject, Comments and Content-Description are the only entries marked
        /// None, so only those three accept an empty body.
        /// </summary>
        private static readonly Dictionary<HeaderId, HeaderInfo> headers = new Dictionary<HeaderId, HeaderInfo>
            {
                { HeaderId.Version, new HeaderInfo("MIME-Version", HeaderOptions.Structured) },
                { HeaderId.Date, new HeaderInfo("Date", HeaderOptions.Formated) },
                { HeaderId.From, new HeaderInfo("From", HeaderOptions.Formated) },
                { HeaderId.Sender, new HeaderInfo("Sender", HeaderOptions.Formated) },
                { HeaderId.To, new HeaderInfo("To", HeaderOptions.Formated) },
                { HeaderId.Cc, new HeaderInfo("Cc", HeaderOptions.Formated) },
                { HeaderId.Bcc, new HeaderInfo("Bcc", HeaderOptions.Formated) },
                { HeaderId.MessageId, new HeaderInfo("Message-ID", HeaderOptions.Structured) },
                { HeaderId.ResentDate, new HeaderInfo("Resent-Date", HeaderOptions.Formated) },
                { HeaderId.ResentFrom, new HeaderInfo("Resent-From", HeaderOptions.Formated) },
                { HeaderId.ResentSender, new HeaderInfo("Resent-Sender", HeaderOptions.Formated) },
                { HeaderId.ResentTo, new HeaderInfo("Resent-To", HeaderOptions.Formated) },
                { HeaderId.ResentCc, new HeaderInfo("Resent-Cc", HeaderOptions.Formated) },
                { HeaderId.ResentBcc, new HeaderInfo("Resent-Bcc", HeaderOptions.Formated) },
                { HeaderId.ResentMessageId, new HeaderInfo("Resent-Message-ID", HeaderOptions.Structured) },
                { HeaderId.ReplyTo, new HeaderInfo("Reply-To", HeaderOptions.Formated) },
                { HeaderId.InReplyTo, new HeaderInfo("In-Reply-To", HeaderOptions.Structured) },
                { HeaderId.References, new HeaderInfo("References", HeaderOptions.Structured) },
                { HeaderId.Subject, new HeaderInfo("Subject", HeaderOptions.None) },
                { HeaderId.Comments, new HeaderInfo("Comments", HeaderOptions.None) },
                { HeaderId.Keywords, new HeaderInfo("Keywords", HeaderOptions.Structured) },
                { HeaderId.ReturnPath, new HeaderInfo("Return-Path", HeaderOptions.Structured) },
                { HeaderId.Received, new HeaderInfo("Received", HeaderOptions.Structured) },
                { HeaderId.ContentId, new HeaderInfo("Content-ID", HeaderOptions.Structured) },
                { HeaderId.ContentType, new HeaderInfo("Content-Type", HeaderOptions.Structured) },
                { HeaderId.ContentDisposition, new HeaderInfo("Content-Disposition", HeaderOptions.Structured) },
                { HeaderId.ContentDescription, new HeaderInfo("Content-Description", HeaderOptions.None) },
                { HeaderId.ContentTransferEncoding, new HeaderInfo("Content-Transfer-Encoding", HeaderOptions.Structured) }
        };

        #endregion
        #region Properties

        #region Common

        /// <summary>
        /// Each property below returns the table's canonical name for its id; for example Version
        /// gives MIME-Version.
        /// </summary>
        public static string Version
        {
            get { return headers[HeaderId.Version].Name; }
        }
        public static string Date
        {
            get { return headers[HeaderId.Date].Name; }
        }
        public static string From
        {
            get { return headers[HeaderId.From].Name; }
        }
        public static string Sender
        {
            get { return headers[HeaderId.Sender].Name; }
        }
        public static string To
        {
            get { return headers[HeaderId.To].Name; }
        }
        public static string Cc
        {
            get { return headers[HeaderId.Cc].Name; }
        }
        public static string Bcc
        {
            get { return headers[HeaderId.Bcc].Name; }
        }
        public static string MessageId
        {
            get { return headers[HeaderId.MessageId].Name; }
        }
        public static string ResentDate
        {
            get { return headers[HeaderId.ResentDate].Name; }
        }
        public static string ResentFrom
        {
            get { return headers[HeaderId.ResentFrom].Name; }
        }
        public static string ResentSender
        {
            get { return headers[HeaderId.ResentSender].Name; }
        }
        public static string ResentTo
        {
            get { return headers[HeaderId.ResentTo].Name; }
        }
        public static string ResentCc
        {
            get { return headers[HeaderId.ResentCc].Name; }
        }
        public static string ResentBcc
        {
            get { return headers[HeaderId.ResentBcc].Name; }
        }
        public static string ResentMessageId
        {
            get { return headers[HeaderId.ResentMessageId].Name; }
        }
        public static string ReplyTo
        {
            get { return headers[HeaderId.ReplyTo].Name; }
        }
        public static string InReplyTo
        {
            get { return headers[HeaderId.InReplyTo].Name; }
        }
        public static string References
        {
            get { return headers[HeaderId.References].Name; }
        }
        public static string Subject
        {
            get { return headers[HeaderId.Subject].Name; }
        }
        public static string Comments
        {
            get { return headers[HeaderId.Comments].Name; }
        }
        public static string Keywords
        {
            get { return headers[HeaderId.Keywords].Name; }
        }
        public static string ReturnPath
        {
            get { return headers[HeaderId.ReturnPath].Name; }
        }
        public static string Received
        {
            get { return headers[HeaderId.Received].Name; }
        }

        #endregion

        #region MIME

        public static string ContentId
        {
            get { return headers[HeaderId.ContentId].Name; }
        }
        public static string ContentType
        {
            get { return headers[HeaderId.ContentType].Name; }
        }
        public static string ContentDisposition
        {
            get { return headers[HeaderId.ContentDisposition].Name; }
        }
        public static string ContentDescription
        {
            get { return headers[HeaderId.ContentDescription].Name; }
        }
        public static string ContentTransferEncoding
        {
            get { return headers[HeaderId.ContentTransferEncoding].Name; }
        }

        #endregion

        #endregion

        #region Methods

        /// <summary>
        /// Also true for structured ids, because the Structured value includes the formatted bit.
        /// </summary>
        internal static bool IsFormated(HeaderId id)
        {
            bool formated, structured;
            GetHeaderOptions(id, out formated, out structured);

            return formated;
        }

        /// <summary>
        /// True only when both bits are set, which in the table means the entry was declared
        /// Structured.
        /// </summary>
        internal static bool IsStructured(HeaderId id)
        {
            bool formated, structured;
            GetHeaderOptions(id, out formated, out structured);

            return structured;
        }

        internal static void GetHeaderOptions(HeaderId id, out bool formated, out bool structured)
        {
            // Custom and Extension are answered first because they have no table entry; any other
            // id missing from the table makes the dictionary indexer throw KeyNotFoundException.
            switch (id)
            {
                case HeaderId.Custom:
                case HeaderId.Extension:
                    formated = false;
                    structured = false;
                    break;

                default:
                    HeaderInfo info = headers[id];
                    // Formatted needs only bit 1 while structured needs both bits: Structured (3)
                    // gives 3&1=1 and 3&3=3, so both are true; Formated (1) gives 1&1=1 but 1&3=1,
                    // not 3, so only formatted; None gives both false.
                    formated = (info.Options & HeaderOptions.Formated) != 0;
                    structured = (info.Options & HeaderOptions.Structured) == HeaderOptions.Structured;
                    break;
            }
        }

        internal static bool IsContentHeader(HeaderId id)
        {
            // The five Content-* ids; MIME-Version is left out here, unlike Header.IsMimeHeader.
            switch (id)
            {
                case HeaderId.ContentId:
                case HeaderId.ContentType:
                case HeaderId.ContentDescription:
                case HeaderId.ContentDisposition:
                case HeaderId.ContentTransferEncoding:
                    return true;
            }

            return false;
        }

        internal static bool IsAddressHeader(HeaderId id)
        {
            // The sender and recipient ids and their Resent- forms; Reply-To is not among them.
            switch (id)
            {
                case HeaderId.From:
                case HeaderId.Sender:
                case HeaderId.To:
                case HeaderId.Cc:
                case HeaderId.Bcc:
                case HeaderId.ResentFrom:
                case HeaderId.ResentSender:
                case HeaderId.ResentTo:
                case HeaderId.ResentCc:
                case HeaderId.ResentBcc:
                    return true;
            }

            return false;
        }

        /// <summary>
        /// Called by Header.Structure with the header itself, which the new structure receives as
        /// its parent.
        /// </summary>
        internal static HeaderStructure GetStructure(Header parent)
        {
            // Every id marked Structured in the table has a case here, so a structured header
            // always gets a new structure object; any other id falls through to null.
            switch (parent.Id)
            {
                case HeaderId.Version:
                    return new MimeVersion(parent);

                case HeaderId.Received:
                    return new Received(parent);

                case HeaderId.ContentType:
                    return new ContentType(parent);

                case HeaderId.ContentDisposition:
                    return new ContentDisposition(parent);

                case HeaderId.ContentTransferEncoding:
                    return new ContentTransferEncoding(parent);

                case HeaderId.MessageId:
                case HeaderId.ResentMessageId:
                case HeaderId.ReturnPath:
                    // These three share the Id structure with true as its second argument, while
                    // Content-ID below passes false.
                    return new Id(parent, true);

                case HeaderId.ContentId:
                    return new Id(parent, false);

                case HeaderId.InReplyTo:
                case HeaderId.References:
                case HeaderId.Keywords:
                    return new StringList(parent);
            }

            return null;
        }

        /// <summary>
        /// Used by the Header constructors that take only an id, so those constructors cannot build
        /// Custom or Extension headers.
        /// </summary>
        public static string GetName(HeaderId id)
        {
            HeaderInfo header;
            // Custom and Extension have no table entry and get NotSupportedException; any other
            // missing id gets InvalidOperationException.
            if (!headers.TryGetValue(id, out header))
            {
                switch (id)
                {
                    case HeaderId.Custom:
                    case HeaderId.Extension:
                        throw new NotSupportedException("Cannot get name for '" + id + "' header.");

                    default:
                        throw new InvalidOperationException("Header id '" + id + "' doesn't exist.");
                }
            }

            return header.Name;
        }

        public static HeaderId GetId(string name)
        {
            // Null or empty names are rejected before the scan, so they never fall through to
            // Custom.
            if (String.IsNullOrEmpty(name))
            {
                throw new ArgumentException("Name cannot be null or empty.", "name");
            }

            // Linear scan over the table with a case-insensitive match, so "content-type" gives
            // ContentType.
            foreach (KeyValuePair<HeaderId, HeaderInfo> pair in headers)
            {
                if (pair.Value.Name.Equals(name, StringComparison.OrdinalIgnoreCase))
                {
                    return pair.Key;
                }
            }

            // Unknown names become Extension when they start with X- in any case, as in
            // "x-mailer", and Custom otherwise, as in "Foo".
            if (name.StartsWith("X-", StringComparison.OrdinalIgnoreCase))
            {
                return HeaderId.Extension;
            }

            return HeaderId.Custom;
        }

        #endregion

        #region Internal classes

        /// <summary>
        /// Immutable pair of canonical name and options for one table entry.
        /// </summary>
        private class HeaderInfo
        {
            public HeaderInfo(string name, HeaderOptions options)
            {
                this.Name = name;
                this.Options = options;
            }

            public string Name { get; private set; }

            public HeaderOptions Options { get; private set; }
        }

        #endregion

        /// <summary>
        /// Structured is 2+1 so that it contains the Formated bit; GetHeaderOptions relies on this
        /// by testing Formated with a nonzero check and Structured with equality.
        /// </summary>
        [Flags]
        private enum HeaderOptions
        {
            None = 0,
            Formated = 1,
            Structured = 2 + 1,
        }
    }
}
