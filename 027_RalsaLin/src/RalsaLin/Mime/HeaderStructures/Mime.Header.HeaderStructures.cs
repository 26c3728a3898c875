/*
 * Models structured MIME header bodies as objects whose edits are written straight back into the
 * owning header's text. Each structured header derives from HeaderStructure, which parses the
 * parent's body through HeaderStructureSerializer when built with a parent and, for headers that
 * keep parts, holds them in HeaderBodyPartCollection, a doubly linked list whose order and part
 * lengths mirror the body text. An edit finds a part's character offset by summing the lengths of
 * the parts before it, splices new text into the body, pushes the result to the parent, and then
 * updates the part. The UpdateX methods install parts or values without touching the body text,
 * while property setters also rewrite it.
 */
using System;
using System.Collections;
using System.Collections.Generic;
using System.Diagnostics.CodeAnalysis;
using System.Globalization;
using System.Runtime.CompilerServices;
using System.Text;
using RalsaLin.Collections;
using RalsaLin.Cryptography;
using RalsaLin.Mime.Serialization;

namespace RalsaLin.Mime.HeaderStructures {

	/// <summary>
	/// Links live on the parts themselves through Previous and Next, so a part can sit in only one
	/// list at a time and inserting it overwrites whatever links it already has.
	/// </summary>
	internal sealed class HeaderBodyPartCollection : ICollection<IHeaderBodyPart> {

		public IHeaderBodyPart First { get; private set; }

		public IHeaderBodyPart Last { get; private set; }

        public int Count { get; private set; }

        bool ICollection<IHeaderBodyPart>.IsReadOnly => false;

        /// <summary>
        /// Linear walk from First using the parts' own Equals; a null item throws instead of
        /// returning false.
        /// </summary>
        public bool Contains(IHeaderBodyPart item) {
			if (item == null) {
				throw new ArgumentNullException("item");
			}
			IHeaderBodyPart part = this.First;
			while (part != null && !part.Equals(item)) {
				part = part.Next;
			}
			return part != null;
		}

        public void Add(IHeaderBodyPart item) {
            InsertAfter(this.Last, item);
        }

        /// <summary>
        /// A null previous means append after Last, or start the list when it is empty; item.Next
        /// is read from previous before previous.Next is overwritten, and Last moves only when
        /// previous was the tail.
        /// </summary>
        public void InsertAfter(IHeaderBodyPart previous, IHeaderBodyPart item) {

            if (item == null) throw new ArgumentNullException("item");

            if (previous == null && this.Last != null)
                previous = this.Last;

			item.Previous = previous;

            if (previous != null) {

                item.Next = previous.Next;

                if (previous.Next != null)
                    previous.Next.Previous = item;
                else
                    this.Last = item;

                previous.Next = item;
            }
            else {

                item.Next = null;

                this.Last = item;
                this.First = item;
            }
            Count++;
        }

        /// <summary>
        /// Mirror of InsertAfter: a null next means insert in front of First, and First moves only
        /// when next was the head.
        /// </summary>
        public void InsertBefore(IHeaderBodyPart next, IHeaderBodyPart item) {

            if (item == null) throw new ArgumentNullException("item");

            if (next == null && First != null)
                next = First;

            item.Next = next;

            if (next != null) {

                item.Previous = next.Previous;

                if (next.Previous != null)
                    next.Previous.Next = item;
                else
                    First = item;

                next.Previous = item;

            }
            else {

                item.Previous = null;

                Last = item;
                First = item;
            }
            Count++;
        }

		/// <summary>
		/// Checks membership first, so a part that is not in this list leaves it unchanged and
		/// returns false, at the cost of a linear walk.
		/// </summary>
		public bool Remove(IHeaderBodyPart item) {
            if (item == null || !Contains(item))
                return false;

            return UnsafeRemove(item);
		}

        /// <summary>
        /// Skips the membership walk and relies on the caller that item is in this list; it relinks
        /// the neighbours or moves First and Last, then clears item's own links so it keeps no
        /// references into the list.
        /// </summary>
        public bool UnsafeRemove(IHeaderBodyPart item) {
            if (item == null)
                return false;

            if (item.Previous != null)
                item.Previous.Next = item.Next;
            else
                First = item.Next;

            if (item.Next != null)
                item.Next.Previous = item.Previous;
            else
                Last = item.Previous;

            item.Previous = null;
            item.Next = null;

            Count--;

            return true;
		}

        /// <summary>
        /// Walks backwards from Last, clearing each part's Next and its successor's Previous, so
        /// for A, B, C it unlinks C, then C from B, then B from A, leaving every link null.
        /// </summary>
        public void Clear() {

            while (this.Last != null) {

				if (this.Last.Next != null)
					this.Last.Next.Previous = null;

                this.Last.Next = null;
                this.Last = this.Last.Previous;
            }

            this.First = null;
            this.Last = null;

            this.Count = 0;
        }

        /// <summary>
        /// Copies in list order starting at arrayIndex with no size check up front, so an array
        /// that is too small throws IndexOutOfRangeException once a write runs past its end.
        /// </summary>
        public void CopyTo(IHeaderBodyPart[] array, int arrayIndex) {
            if (array == null) {
                throw new ArgumentNullException("array");
            }
            IHeaderBodyPart part = this.First;
            while (part != null) {
                array[arrayIndex] = part;
                part = part.Next;
                arrayIndex++;
            }
        }

        /// <summary>
        /// Next is read only after the consumer resumes, so unlinking the current part during
        /// enumeration clears its Next and ends the loop there.
        /// </summary>
        public IEnumerator<IHeaderBodyPart> GetEnumerator() {

            var current = this.First;

            while (current != null) {
                yield return current;
                current = current.Next;
            }
        }

        IEnumerator IEnumerable.GetEnumerator() => this.GetEnumerator();

        #region Static Methods

        /// <summary>
        /// Character offset of a part in the body text, which holds only while parts are contiguous
        /// and in body order; with a 10-character media type followed by "; charset=utf-8", the
        /// charset part starts at 10.
        /// </summary>
        public static int GetOffset(IHeaderBodyPart part) {
            var previous = part.Previous;
            var offset = 0;

            while (previous != null) {
                offset += previous.Length;
                previous = previous.Previous;
            }

            return offset;
        }

		#endregion
	}

	/// <summary>
	/// The parts list exists only when a derived type asks for it, so types passing false have a
	/// null parts field and never use the list-based helpers.
	/// </summary>
	internal abstract class HeaderStructure {

		protected readonly HeaderBodyPartCollection parts;
        private Header parent;


        #region Constructors

		/// <summary>
		/// Refresh runs inside this base constructor, after derived field initializers but before
		/// derived constructor bodies, so state set in those bodies, such as Id's strict flag or
		/// StringList's Changed handler, is not yet in place while the body is parsed.
		/// </summary>
		protected HeaderStructure(bool usePartsCollection, Header parent) {
			if (usePartsCollection)
				this.parts = new HeaderBodyPartCollection();
			if (parent != null) {
				this.parent = parent;
				this.Refresh(this.parent.Body);
			}
		}

        #endregion Constructors

        #region Properties

        public HeaderBodyPartCollection Parts => parts;

        /// <summary>
        /// Assigning a new parent does not reparse its body; Refresh must be called to load it.
        /// </summary>
        public Header Parent {

			get { return this.parent; }

			set {
				if (value == null) {
					throw new ArgumentNullException("value");
				}
				this.parent = value;
			}
		}


        #endregion Properties

		/// <summary>
		/// A detached structure has no text to rewrite and returns silently. For body "text/plain;
		/// name=a", the name part sits at offset 10 with length 8, and replacing it with ";
		/// name=bb" gives "text/plain; name=bb".
		/// </summary>
		private void ReplaceBodyPart(IHeaderBodyPart part, string value) {
			if (this.Parent == null)
				return;
			int offset = HeaderBodyPartCollection.GetOffset(part);
			var body = new StringBuilder(this.Parent.Body);
			body.Remove(offset, part.Length);
			body.Insert(offset, value);
			UpdateBody(body.ToString());
		}

		protected void UpdateBody(string newValue) {
			this.Parent.UpdateBody(newValue, true, false);
		}

        /// <summary>
        /// The text splice runs first, using the part's Length and offset before part.Update can
        /// change what the part reports.
        /// </summary>
        protected void UpdateBodyPart<T>(HeaderBodyPart<T> part, T value) {
			ReplaceBodyPart(part, part.Formatter(value));
			part.Update(value);
		}

        /// <summary>
        /// The offset is computed before UnsafeRemove clears the part's Previous link, which
        /// GetOffset walks; the part is unlinked from the list even when there is no parent.
        /// </summary>
        protected void RemoveBodyPart(IHeaderBodyPart part) {
            if (Parent != null)
                UpdateBody(Parent.Body.Remove(HeaderBodyPartCollection.GetOffset(part), part.Length));
            parts.UnsafeRemove(part);
        }

        /// <summary>
        /// A null value removes an existing parameter from both text and list; a first value
        /// appends "; name=value" to the body end and the list end, keeping their order aligned;
        /// later values splice in text rebuilt from the stored part name. Size 1024 appends ";
        /// size=1024", a part of length 11. For value-type T the null branch never runs, so callers
        /// clear such parameters themselves.
        /// </summary>
        protected void UpdateBodyParameter<T>(string name, Func<T, string> formatter, T value, ref HeaderBodyParameter<T> part) {
			if (formatter == null)
				formatter = HeaderBodyPart<T>.DefaultFormatter;

			if (value == null) {
				if (part != null) {
					RemoveBodyPart(part);
					part = null;
				}
			}
			else if (part == null) {
				string data = string.Format(CultureInfo.InvariantCulture, "; {0}={1}", name, formatter(value));
				if (this.Parent != null)
					UpdateBody(this.Parent.Body + data);
				part = new HeaderBodyParameter<T>(name, value, data.Length, formatter);
				parts.Add(part);
			}
			else {
				string data = string.Format(CultureInfo.InvariantCulture, "; {0}={1}", part.Name, formatter(value));
				ReplaceBodyPart(part, data);
				part.Update(value);
			}
		}

		public void Refresh(string body) {
			using (var reader = new StringReader(body)) {
				HeaderStructureSerializer.Deserialize(this, reader);
			}
		}
	}


    #region Headers
	/// <summary>
	/// A disposition type followed by optional filename, date and size parameters, each backed by
	/// its own part so it can be edited or removed in place.
	/// </summary>
	internal sealed class ContentDisposition : HeaderStructure {

        private HeaderBodyPart<string> dispositionType;
        private HeaderBodyParameter<string> filename;
        private HeaderBodyParameter<DateTime> creationDate;
        private HeaderBodyParameter<DateTime> modificationDate;
        private HeaderBodyParameter<DateTime> readDate;
        private HeaderBodyParameter<int> size;

        #region Constructors

        public ContentDisposition(Header parent) : base(true, parent) { }

        /// <summary>
        /// Builds a detached instance from a single atom: leading whitespace is skipped, and a
        /// non-negative Current after the trailing whitespace skip means input is left over, which
        /// raises FormatException.
        /// </summary>
        public ContentDisposition(string dispositionType) : base(true, null) {

            if (string.IsNullOrEmpty(dispositionType))
                throw new ArgumentException("String cannot be null or empty.", "dispositionType");

            using (var reader = new StringReader(dispositionType)) {

                var builder = new StringBuilder();

                reader.SkipWhitespace(true);
                reader.ReadToken(builder, TokenType.Atom, false, true);
                reader.SkipWhitespace(false);

                if (reader.Current >= 0)
                    throw new FormatException("Invalid disposition type value");

                // There is no parent yet, so the part is only recorded in the list and no body
                // text is written.
                UpdateDispositionType(new HeaderBodyPart<string>(builder.ToString()));
            }
        }

        #endregion Constructors

        #region Properties

        public string DispositionType {

            get { return this.dispositionType.Value; }

            set {
                if (string.IsNullOrEmpty(value))
                    throw new ArgumentException("Disposition type cannot be null or empty.", "value");
                UpdateBodyPart<string>(this.dispositionType, value);
            }
        }

        public string FileName {
            get { return this.filename == null ? null : this.filename.Value; }
            // An empty name is turned into null, which removes the parameter rather than storing
            // an empty one.
            set { UpdateBodyParameter("filename", FileNameFormatter, string.IsNullOrEmpty(value) ? null : value, ref this.filename); }
        }

        public DateTime? CreationDate {
            get { return this.creationDate == null ? (DateTime?)null : this.creationDate.Value; }
            set { SetDate("creation-date", value, ref this.creationDate); }
        }

        public DateTime? ModificationDate {
            get { return this.modificationDate == null ? (DateTime?)null : this.modificationDate.Value; }
            set { SetDate("modification-date", value, ref this.modificationDate); }
        }

        public DateTime? ReadDate {
            get { return this.readDate == null ? (DateTime?)null : this.readDate.Value; }
            set { SetDate("read-date", value, ref this.readDate); }
        }

        public int? Size {
            get { return this.size == null ? (int?)null : this.size.Value; }
            // An int value never counts as null inside UpdateBodyParameter, so clearing is handled
            // here.
            set {
                if (!value.HasValue) {
                    if (this.size != null) {
                        RemoveBodyPart(this.size);
                        this.size = null;
                    }
                }
                else UpdateBodyParameter("size", IntFormatter, value.Value, ref this.size);
            }
        }

        #endregion Properties

        #region Private Methods

        /// <summary>
        /// Same split as Size: a value is written through the quoted date formatter, and null
        /// removes the part if one exists.
        /// </summary>
        private void SetDate(string name, DateTime? value, ref HeaderBodyParameter<DateTime> part) {
            if (value.HasValue)
                UpdateBodyParameter(name, DateTimeSerializer.FormatQuoted, value.Value, ref part);
            else if (part != null) {
                RemoveBodyPart(part);
                part = null;
            }
        }

        private static string IntFormatter(int value) {
            return value.ToString(CultureInfo.InvariantCulture);
        }

        private static string FileNameFormatter(string value) {
            return CharProcessor.Quote(value, TokenType.HeaderParameter, false);
        }

        #endregion Private Methods

        #region Internal Refresh Methods

        /// <summary>
        /// These methods record a part and append it to the list without touching the body, so they
        /// must run in the order the parts appear in the text.
        /// </summary>
        public void UpdateDispositionType(HeaderBodyPart<string> newPart) {
            this.dispositionType = newPart;
            this.parts.Add(newPart);
        }

        public void UpdateFileName(HeaderBodyParameter<string> newPart) {
            this.filename = newPart;
            this.parts.Add(newPart);
        }

        public void UpdateCreationDate(HeaderBodyParameter<DateTime> newPart) {
            this.creationDate = newPart;
            this.parts.Add(newPart);
        }

        public void UpdateModificationDate(HeaderBodyParameter<DateTime> newPart) {
            this.modificationDate = newPart;
            this.parts.Add(newPart);
        }

        public void UpdateReadDate(HeaderBodyParameter<DateTime> newPart) {
            this.readDate = newPart;
            this.parts.Add(newPart);
        }

        public void UpdateSize(HeaderBodyParameter<int> newPart) {
            this.size = newPart;
            this.parts.Add(newPart);
        }

        #endregion Internal
    }


	/// <summary>
	/// Holds one enum value with no parts; any change regenerates the whole body from the value
	/// instead of splicing.
	/// </summary>
	internal sealed class ContentTransferEncoding : HeaderStructure {

        private TransferEncodingType value;

        #region Contructors

        public ContentTransferEncoding(Header parent) : base(false, parent) { }

        public ContentTransferEncoding(TransferEncodingType value) : base(false, null) {
            this.value = value;
        }

        #endregion Constructors

        #region Properties

        public TransferEncodingType Value {

            get { return this.value; }

            set {
                // Unknown is refused on this path; UpdateValue stores any value and never rewrites
                // the body.
                if (value == TransferEncodingType.Unknown)
                    throw new ArgumentException("Transfer encoding type cannot be set to 'Unknown'.", "value");

                // Update header
                this.value = value;

                // Check if attached to a header before updating inner body
                if (this.Parent != null)
                    UpdateBody(HeaderStructureSerializer.Format(this, this.Parent.Id));
            }
        }

        #endregion Properties

        #region Internal Refresh Methods

        public void UpdateValue(TransferEncodingType newValue) {
            this.value = newValue;
        }

        #endregion Internal
    }


	internal sealed class ContentType : HeaderStructure {

        #region Private Fields

        private HeaderBodyPart<MediaType> mediaType;

        private HeaderBodyParameter<Encoding> charset;
        private HeaderBodyParameter<string> boundary;
        private HeaderBodyParameter<string> name;
        private HeaderBodyParameter<string> protocol;

        #endregion Private Fields

        #region Constructors

        public ContentType(Header parent) : base(true, parent) { }

        /// <summary>
        /// The media type is the first part of a detached instance and, until parameters are set,
        /// the only one.
        /// </summary>
        public ContentType(MediaType value) : base(true, null) {
            this.mediaType = new HeaderBodyPart<MediaType>(value);
            this.parts.Add(mediaType);
        }

		#endregion Constructors

        #region Properties

        public MediaType MediaType {

            get { return this.mediaType.Value; }

            set { UpdateBodyPart<MediaType>(this.mediaType, value); }
        }

        /// <summary>
        /// Null removes the charset parameter; otherwise the value is written using
        /// Util.GetEncodingName.
        /// </summary>
        public Encoding Charset {
            get { return this.charset == null ? null : this.charset.Value; }
            [param: AllowNull]
            set { UpdateBodyParameter("charset", Util.GetEncodingName, value, ref this.charset); }
        }

        public string Boundary {
            get { return this.boundary == null ? null : this.boundary.Value; }
            set { UpdateBodyParameter("boundary", BoundaryFormatter, string.IsNullOrEmpty(value) ? null : value, ref this.boundary); }
        }

		public string Name {
			get { return this.name == null ? null : this.name.Value; }
			// A null formatter falls back to HeaderBodyPart<string>.DefaultFormatter inside
			// UpdateBodyParameter.
			set { UpdateBodyParameter("name", null, string.IsNullOrEmpty(value) ? null : value, ref this.name); }
		}

		public string Protocol {
			get { return this.protocol == null ? null : this.protocol.Value; }
            set { UpdateBodyParameter("protocol", null, string.IsNullOrEmpty(value) ? null : value, ref this.protocol); }
        }

        #endregion Properties

        #region Private Methods

        private static string BoundaryFormatter(string value) {
            return CharProcessor.Quote(value, TokenType.Atom, true);
        }


		#endregion Private Methods

		#region Internal Refresh Methods

		/// <summary>
		/// Inserted before First rather than appended, so the media type heads the list even when
		/// parameter parts are already there, matching its place at the start of the body.
		/// </summary>
		public void UpdateMediaType(HeaderBodyPart<MediaType> newPart) {
			this.mediaType = newPart;
            this.parts.InsertBefore(this.parts.First, newPart);
		}

        public void UpdateCharset(HeaderBodyParameter<Encoding> newPart) {
            this.charset = newPart;
            this.parts.Add(newPart);
        }

        public void UpdateBoundary(HeaderBodyParameter<string> newPart) {
            this.boundary = newPart;
            this.parts.Add(newPart);
        }

        public void UpdateName(HeaderBodyParameter<string> newPart) {
            this.name = newPart;
            this.parts.Add(newPart);
        }

        public void UpdateProtocol(HeaderBodyParameter<string> newPart) {
            this.protocol = newPart;
            this.parts.Add(newPart);
        }

        #endregion Internal
    }

	/// <summary>
	/// An angle-bracketed identifier; strict mode parses the value as an addr-spec, while lenient
	/// mode only trims it and strips one outer pair of brackets.
	/// </summary>
	internal sealed class Id : HeaderStructure {

        private readonly bool strict;
        private string value;

        #region Constructors

        public Id(Header parent, bool strict) : base(false, parent) { this.strict = strict; }

        public Id(string value, bool strict) : base(false, null) {
            this.strict = strict;
            SetValue(value);
        }

        #endregion

        #region Properties

        public string Value {

			get { return this.value; }

            // Stores the bare value and writes it back wrapped in angle brackets, so "a@b" becomes
            // the body "<a@b>".
            set {
                SetValue(value);

                if (Parent != null)
                    UpdateBody(string.Concat("<", this.value, ">"));
            }
        }

        private void SetValue(string value) {
            
            if (value == null)
				throw new ArgumentNullException("value");

            if (this.strict && value == string.Empty)
				throw new ArgumentException("Value cannot be empty.", "value");
			
			value = value.Trim();

            // The second argument is true only when the trimmed text both starts with < and ends
            // with >.
            if (strict)
                this.value = AddressSerializer.DeserializeAddrSpec(value, value[0] == '<' && value[value.Length - 1] == '>');
            else 
                UpdateValue(value);
        }

        #endregion Properties

        #region Private Methods

        /// <summary>
        /// Strips the outer pair only when both ends are brackets: " &lt;x@y&gt; " after SetValue's
        /// trim gives "x@y", "&lt;&gt;" gives an empty string, and "&lt;x" is kept as it is.
        /// </summary>
        public void UpdateValue(string value) {

            // Strip Id delimiters if found
            if (value.Length > 0 && value[0] == '<' && value[value.Length - 1] == '>')
                value = value.Substring(1, value.Length - 2);

            // Update header
            this.value = value;
        }

        #endregion Private Methods
    }

	/// <summary>
	/// Read-only view of the version text; UpdateValue is the only way it changes, and nothing is
	/// written back to the body.
	/// </summary>
	internal sealed class MimeVersion : HeaderStructure {

        private string value;

        #region Constructors

        public MimeVersion(Header parent) : base(false, parent) { }

        #endregion Constructors

        #region Properties

        public string Value => this.value;

        #endregion Properties

        public void UpdateValue(string newValue) {
            this.value = newValue;
        }
    }

	/// <summary>
	/// No parts list is created here, so the value and date parts are held only in these fields.
	/// </summary>
	internal sealed class Received : HeaderStructure {

        private HeaderBodyPart<string> value;
        private HeaderBodyPart<DateTime> date;

        #region Constructors

        public Received(Header parent) : base(false, parent) { }

		#endregion Constructors

        #region Properties

        public string Value {
			get { return this.value.Value; }
			set {

                if (string.IsNullOrEmpty(value))
                    throw new ArgumentException("Value cannot be nnull or empty.", "value");

				UpdateBodyPart<string>(this.value, value);
            }
		}

        public DateTime Date {
			get { return this.date.Value; }
			set { UpdateBodyPart<DateTime>(this.date, value); }
		}

        #endregion Properties

        #region Internal Refresh Methods

        public void UpdateValue(HeaderBodyPart<string> newPart) {
            this.value = newPart;
        }

        public void UpdateDate(HeaderBodyPart<DateTime> newPart) {
            this.date = newPart;
        }

        #endregion Internal
    }


	/// <summary>
	/// Case-insensitive string collection in which every change rewrites the whole body from the
	/// collection's ToString.
	/// </summary>
	internal sealed class StringList : HeaderStructure {

		private readonly UpdatableCollection<string> items = new UpdatableCollection<string>(StringComparer.OrdinalIgnoreCase);

        #region Constructors

        public StringList(Header parent) : base(false, parent) {
			// Subscribing after the base constructor means items loaded while the body is parsed
			// trigger no rewrite; the field initializer has already run, so the collection exists
			// during that parse.
			this.Items.Changed += Items_CollectionChanged;
		}

		#endregion Constructors

        #region Properties

		public UpdatableCollection<string> Items => items;
		#endregion Properties

		#region Private Methods

		private void Items_CollectionChanged(object sender, EventArgs e) {
			UpdateBody(items.ToString());
		}


		#endregion Private Methods
	}
	#endregion Headers
}
