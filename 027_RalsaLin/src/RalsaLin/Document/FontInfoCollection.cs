/*
 * FontInfo holds a font's name, several descriptive text values and separate byte arrays for
 * regular, bold, italic and bold-italic data. FontInfoCollection is a list of them that outside
 * code can count, index, enumerate, remove from and clear, while only code inside the assembly can
 * add entries.
 */
using System.Collections;
using System.Collections.Generic;
using System.Runtime.InteropServices;
namespace RalsaLin.Document
{
	public class FontInfo
	{
		public string Name
		{
            get; internal set;
		}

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
	public class FontInfoCollection : IEnumerable<FontInfo>, IEnumerable
	{
		public int Count
		{
			get
			{
				return this.items.Count;
			}
		}
		[ComVisible(false)]
		public FontInfo this[int index]
		{
			get
			{
				return this.items[index];
			}
		}
		public bool Remove(FontInfo item)
		{
			return this.items.Remove(item);
		}
		public void Clear()
		{
			this.items.Clear();
		}
		public IEnumerator<FontInfo> GetEnumerator()
		{
			return this.items.GetEnumerator();
		}
		private IList<FontInfo> items = new List<FontInfo>();
		System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator()
		{
			return this.GetEnumerator();
		}
		internal void Add(FontInfo fontInfo)
		{
			this.items.Add(fontInfo);
		}
	}
}
