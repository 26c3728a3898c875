namespace RalsaLin.Document
{
    using System;
    using System.Collections.Generic;
    using System.Collections.ObjectModel;
#if DEBUG
    using System.Diagnostics;
#endif

    /// <summary>
    /// Represents a custom XML part and all of its properties.
    /// </summary>
    public sealed class CustomXmlPart
    {
        private sealed class SchemaCollection : Collection<string>
        {
#if DEBUG
            [DebuggerBrowsable(DebuggerBrowsableState.Never)]
#endif
            private readonly CustomXmlPart part;

            public SchemaCollection(CustomXmlPart part)
            {
                this.part = part;
            }

            public SchemaCollection(CustomXmlPart part, IEnumerable<string> schemas)
            {
                this.part = part;
                foreach (var item in schemas)
                    this.Items.Add(item);
            }

            protected override void InsertItem(int index, string item)
            {
                if (this.part.id == null)
                    throw new InvalidOperationException("Custom XML part must have an ID specified before specifying schemas.");
                base.InsertItem(index, item);
            }

            protected override void SetItem(int index, string item)
            {
                if (this.part.id == null)
                    throw new InvalidOperationException("Custom XML part must have an ID specified before specifying schemas.");
                base.SetItem(index, item);
            }
        }

#if DEBUG
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
#endif
        internal CustomXmlPartCollection parent;
#if DEBUG
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
#endif
        private string id;
#if DEBUG
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
#endif
        private byte[] data;

        public IList<string> Schemas { get; private set; }

        public CustomXmlPart()
        {
            this.data = emptyData;
            this.Schemas = new SchemaCollection(this);
        }

        private CustomXmlPart(string id, byte[] data, IEnumerable<string> schemas)
        {
            this.id = id;
            this.data = data;
            this.Schemas = new SchemaCollection(this, schemas);
        }

        public string Id
        {
            get
            {
                return this.id;
            }
            set
            {
                this.id = value;
            }
        }

        public byte[] Data
        {
            get
            {
                return this.data;
            }
            set
            {
                if (value == null)
                    throw new ArgumentNullException(nameof(value));
                this.data = value;
            }
        }

#if DEBUG
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
#endif
        private static readonly byte[] emptyData = new byte[0];

        internal CustomXmlPart Clone()
        {
            return new CustomXmlPart(this.id, this.data != emptyData ? (byte[])this.data.Clone() : emptyData, this.Schemas);
        }
    }
}
