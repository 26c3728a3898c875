/*
 * Represents one message header as a name, a header id and a body, where the body may arrive as
 * unparsed raw text that Body parses on first read and caches. Whether the header is formatted
 * (empty body rejected) and structured (has a typed HeaderStructure) comes from
 * Headers.GetHeaderOptions, except that the structure constructor forces both on. Structure is
 * built lazily through Headers.GetStructure, and UpdateBody keeps body, raw text and any built
 * structure in step before optionally raising Changed, which HeaderCollection forwards.
 */
namespace RalsaLin.Mime
{
    #region Using Directives

    using System;
    using RalsaLin.Mime.HeaderStructures;

    #endregion

    internal sealed class Header
    {
        private readonly bool isFormated;
        private readonly bool isStructured;
        /// <summary>
        /// Built lazily by the Structure getter or passed in by the structure constructor; reset to
        /// null when a Refresh fails.
        /// </summary>
        private HeaderStructure structure;
        private string body;

        internal event EventHandler Changed;

        internal Header(HeaderId id, string name, string rawBody)
        {
            this.Id = id;
            Headers.GetHeaderOptions(id, out this.isFormated, out this.isStructured);
            this.Name = name;

            // A non-formatted header accepts null or empty raw text and leaves both RawBody and
            // body null; a formatted header throws only for null, so an empty string passes.
            if (!string.IsNullOrEmpty(rawBody))
            {
                this.RawBody = rawBody;
            }
            else if (this.isFormated && rawBody == null)
            {
                throw new ArgumentException("Argument cannot be null.", "rawBody");
            }
        }

        internal Header(HeaderId id, HeaderStructure headerStructure)
        {
            this.Id = id;
            this.isFormated = true;
            this.isStructured = true;
            this.Name = Headers.GetName(id);
            // The body is formatted from the given structure, so Body and Structure agree from the
            // start.
            this.body = Serialization.HeaderStructureSerializer.Format(headerStructure, id);
            this.structure = headerStructure;
            this.structure.Parent = this;
        }

        public Header(string name, string body)
        {
            Serialization.HeaderSerializer.CheckName(name);

            this.Id = Headers.GetId(name);
            Headers.GetHeaderOptions(this.Id, out this.isFormated, out this.isStructured);
            this.Name = name;
            this.Body = body;
        }

        public Header(HeaderId id, string body)
        {
            this.Id = id;
            Headers.GetHeaderOptions(this.Id, out this.isFormated, out this.isStructured);
            this.Name = Headers.GetName(id);
            this.Body = body;
        }

        public HeaderId Id { get; private set; }

        public string Name { get; private set; }

        internal bool IsFormated
        {
            get { return this.isFormated; }
        }

        internal bool IsStructured
        {
            get { return this.isStructured; }
        }

        internal bool IsMimeHeader
        {
            get
            {
                switch (this.Id)
                {
                    case HeaderId.Version:
                    case HeaderId.ContentId:
                    case HeaderId.ContentType:
                    case HeaderId.ContentDescription:
                    case HeaderId.ContentDisposition:
                    case HeaderId.ContentTransferEncoding:
                        return true;
                }

                return false;
            }
        }

        /// <summary>
        /// Set only by the internal raw-text constructor; UpdateBody clears it once the body is
        /// replaced, after which ToString prints the parsed body.
        /// </summary>
        internal string RawBody
        {
            get;
            private set;
        }

        internal HeaderStructure Structure
        {
            get
            {
                // Non-structured headers skip this and return whatever structure was set, which is
                // null unless the structure constructor supplied one.
                if (this.isStructured && this.structure == null)
                {
                    // Fills body from the raw text before the structure is created from this
                    // header.
                    if (this.body == null)
                    {
                        this.body = Serialization.HeaderSerializer.ParseBody(this);
                    }

                    this.structure = Headers.GetStructure(this);
                }

                return this.structure;
            }
        }

        public string Body
        {
            get
            {
                // Parsing runs once; later reads return the cached text until UpdateBody replaces
                // it.
                if (this.body == null && this.RawBody != null)
                {
                    this.body = Serialization.HeaderSerializer.ParseBody(this);
                }

                return this.body;
            }

            set { this.UpdateBody(value, true, true); }
        }

        public System.Text.Encoding BodyCharset { get; set; }

        private void OnChanged()
        {
            if (this.Changed != null)
            {
                this.Changed(this, EventArgs.Empty);
            }
        }

        internal void UpdateBody(string value, bool raiseEvent, bool refreshStructure)
        {
            // Null and empty are treated alike: formatted headers reject both, others store null,
            // so clearing an unset body changes nothing.
            if (string.IsNullOrEmpty(value))
            {
                if (this.IsFormated)
                {
                    throw new ArgumentNullException("value");
                }
                else
                {
                    value = null;
                }
            }

            // Reading Body here parses pending raw text first; an identical value leaves
            // everything as is and raises no event.
            if (!string.Equals(this.Body, value, StringComparison.Ordinal))
            {
                this.body = value;
                this.RawBody = null;

                if (refreshStructure && this.structure != null)
                {
                    try
                    {
                        // If Refresh throws, the new body is already stored, so the structure is
                        // dropped to be rebuilt from it on the next Structure read, and the error
                        // propagates without raising Changed.
                        this.structure.Refresh(value);
                    }
                    catch
                    {
                        this.structure = null;
                        throw;
                    }
                }

                if (raiseEvent)
                {
                    this.OnChanged();
                }
            }
        }

        internal Header Clone()
        {
            // The copy goes through the public constructor, so its id is re-derived from the name
            // and it starts without raw text, structure or Changed subscribers.
            return new Header(this.Name, this.Body);
        }

        public override string ToString()
        {
            // RawBody is preferred so a header that was never edited prints as received without
            // being parsed.
            return this.Name + ": " + (this.RawBody != null ? this.RawBody : this.Body);
        }
    }
}
