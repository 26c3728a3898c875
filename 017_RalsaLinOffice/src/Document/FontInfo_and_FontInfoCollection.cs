using System.Collections;
using System.Collections.Generic;
using System.Runtime.InteropServices;

namespace RalsaLin.Office.Document
{
    /// <summary>
    /// Represents an single font.
    /// </summary>
    public class FontInfo
    {
        /// <summary>
        /// Gets the name of font.
        /// </summary>
        public string Name { get; internal set; }

        /// <summary>
        /// These internal fields are filled by library code only. Public callers see just Name.
        /// </summary>
        internal string AltName;
        internal string Panose1;
        internal string Charset;
        internal string Family;
        internal string Pitch;
        internal bool NotTrueType;
        internal byte[] Regular;
        internal byte[] Bold;
        internal byte[] Italic;
        internal byte[] BoldItalic;
    }

    /// <summary>
    /// Represents an collection of <see cref="FontInfo"/> objects.
    /// </summary>
    public class FontInfoCollection : IEnumerable<FontInfo>
    {
        /// <summary>
        /// Gets the count of items.
        /// </summary>
        public int Count
        {
            get { return items.Count; }
        }

        /// <summary>
        /// Gets an <see cref="FontInfo"/> by the specified index.
        /// </summary>
        [ComVisible(false)]
        public FontInfo this[int index]
        {
            // An out-of-range index throws ArgumentOutOfRangeException from the underlying list.
            get { return items[index]; }
        }

        /// <summary>
        /// Removes the specified item.
        /// </summary>
        public bool Remove(FontInfo item)
        {
            return items.Remove(item);
        }

        /// <summary>
        /// Clears this collection.
        /// </summary>
        public void Clear()
        {
            items.Clear();
        }

        /// <summary>
        /// Returns an enumerator that iterates through a collection.
        /// </summary>
        /// <returns>
        /// An <see cref="IEnumerator"/> object that can be used to iterate through the collection.
        /// </returns>
        public IEnumerator<FontInfo> GetEnumerator()
        {
            return items.GetEnumerator();
        }

        /// <summary>
        /// Only the library adds items, while callers may still remove or clear them.
        /// </summary>
        internal void Add(FontInfo fontInfo)
        {
            items.Add(fontInfo);
        }

        IEnumerator IEnumerable.GetEnumerator()
        {
            return GetEnumerator();
        }

        /// <summary>
        /// Order of insertion is kept and duplicates are not rejected.
        /// </summary>
        IList<FontInfo> items = new List<FontInfo>();
    }
}
