/*
 * Name tables that layer over a parent table, so names already atomized there keep their single
 * shared string instance and reference comparisons still match across tables. Each chain ends at a
 * static root holding the reserved xml/xmlns names and the declaration attributes. Create builds a
 * growable table. CreateReadOnly seeds a table with names and then stops storing new ones.
 */
using System.Collections.Generic;
using System.Xml;

namespace RalsaLin.Xml {
    internal class XNameTable : NameTable {
        /// <summary>
        /// Root of every chain; the Add extension returns the table, so the table is built and
        /// filled in one expression.
        /// </summary>
        private static readonly XmlNameTable rootTable=new NameTable().Add(new[] {
            "xml",
            "xmlns",
            "http://www.w3.org/XML/1998/namespace",
            "http://www.w3.org/2000/xmlns/",
            "version",
            "encoding",
            "standalone",
        });

        private readonly XmlNameTable baseTable;

        public static XNameTable Create(XNameTable baseTable, IEnumerable<IEnumerable<string>> names) {
            XNameTable table=new XNameTable(baseTable);
            table.Initialize(names);
            return table;
        }

        /// <summary>
        /// The cast sends the call to the sequence overload; without it, the array would bind back
        /// to this params overload and recurse.
        /// </summary>
        public static XNameTable Create(XNameTable baseTable, params IEnumerable<string>[] names) {
            return Create(baseTable, (IEnumerable<IEnumerable<string>>)names);
        }

        public static XNameTable Create(IEnumerable<IEnumerable<string>> names) {
            return Create(null, names);
        }

        public static XNameTable Create(params IEnumerable<string>[] names) {
            return Create(null, names);
        }

        public static XNameTable CreateReadOnly(XNameTable baseTable, IEnumerable<IEnumerable<string>> names) {
            XReadOnlyNameTable table=new XReadOnlyNameTable(baseTable);
            table.Initialize(names);
            return table;
        }

        public static XNameTable CreateReadOnly(XNameTable baseTable, params IEnumerable<string>[] names) {
            return CreateReadOnly(baseTable, (IEnumerable<IEnumerable<string>>)names);
        }

        public static XNameTable CreateReadOnly(IEnumerable<IEnumerable<string>> names) {
            return CreateReadOnly(null, names);
        }

        public static XNameTable CreateReadOnly(params IEnumerable<string>[] names) {
            return CreateReadOnly(null, names);
        }

        /// <summary>
        /// Protected so that tables are made only through Create, which runs Initialize after
        /// construction; a null base falls back to the root table.
        /// </summary>
        protected XNameTable(XmlNameTable baseTable) {
            this.baseTable=baseTable??rootTable;
        }

        /// <summary>
        /// this.Add(pair) binds to the XExtensions.Add extension, which calls the virtual
        /// Add(string) for each name.
        /// </summary>
        protected virtual void Initialize(IEnumerable<IEnumerable<string>> names) {
            if(names!=null)
                foreach(IEnumerable<string> pair in names)
                    this.Add(pair);
        }

        /// <summary>
        /// The parent is looked up first, so a name the base already knows returns the base's
        /// instance and is never duplicated here.
        /// </summary>
        public override string Add(char[] key, int start, int len) {
            return baseTable.Get(key, start, len)??base.Add(key, start, len);
        }

        public override string Add(string key) {
            return baseTable.Get(key)??base.Add(key);
        }

        public override string Get(char[] key, int start, int len) {
            return baseTable.Get(key, start, len)??base.Get(key, start, len);
        }

        public override string Get(string value) {
            return baseTable.Get(value)??base.Get(value);
        }

        private sealed class XReadOnlyNameTable : XNameTable {
            private bool isReadOnly;

            public XReadOnlyNameTable(XmlNameTable baseTable) : base(baseTable) {}

            protected override void Initialize(IEnumerable<IEnumerable<string>> names) {
                base.Initialize(names);
                // Set only after seeding, so the names passed to CreateReadOnly are still stored
                // through base.Add.
                isReadOnly=true;
            }

            public override string Add(char[] key, int start, int len) {
                // Once read-only, an unknown name gets a fresh string that is not stored, so
                // repeated lookups of it return distinct instances.
                return isReadOnly?Get(key, start, len)??new string(key, start, len):base.Add(key, start, len);
            }

            public override string Add(string key) {
                return isReadOnly?Get(key)??key:base.Add(key);
            }
        }
    }
}
