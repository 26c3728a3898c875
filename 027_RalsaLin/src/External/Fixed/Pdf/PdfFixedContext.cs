/*
 * Holds per-document state shared while pages are read. One map ties page dictionaries to their
 * FixedPage, and font and image dictionaries to their converted objects. Because PdfConvert yields
 * the same Dictionary instance for an indirect object, a resource used on many pages is converted
 * once. The context also pools equal drawing states and keeps marked drawings by page and id.
 */
using System;
using System.Collections.Generic;
using System.Text;
using System.Windows.Media.Imaging;
using External.Fixed.Content;
using External.Fixed.Pdf.Content;

namespace External.Fixed.Pdf
{
	internal sealed class PdfFixedContext
	{
		readonly GlyphTypefaceReader glyphReader;
		FixedPage lastPage;
		readonly IDictionary<object, object> map = new Dictionary<object, object>();
		readonly IDictionary<DrawingState, DrawingState> states = new Dictionary<DrawingState, DrawingState>();
		readonly IDictionary<FixedPage, IDictionary<int, MarkedDrawing>> markedDrawings = new Dictionary<FixedPage, IDictionary<int, MarkedDrawing>>();
		readonly IDictionary<string, string> roleMap = new Dictionary<string, string>();

		public PdfFixedContext(GlyphTypefaceReader glyphReader)
		{
			this.glyphReader = glyphReader;
		}

		public void AddPage(Dictionary page, FixedPage fixedPage)
		{
			// Adding the same page dictionary twice throws, since Dictionary.Add rejects duplicate
			// keys.
			map.Add(page, fixedPage);
			markedDrawings.Add(fixedPage, new Dictionary<int, MarkedDrawing>());
			lastPage = fixedPage;
		}

		public FixedPage GetPage(Dictionary page)
		{
			if (page == null)
				return null;

			// A dictionary never passed to AddPage throws KeyNotFoundException.
			return (FixedPage)map[page];
		}

		public DrawingState CacheState(DrawingState state)
		{
			// A state already frozen is returned as is, without pooling.
			if (state.IsFrozen)
				return state;

			DrawingState existing;

			// Equal states collapse to the first one seen, which is frozen before it is stored and
			// shared.
			if (!this.states.TryGetValue(state, out existing))
			{
				existing = state;
				existing.Freeze();
				this.states.Add(existing, existing);
			}

			return existing;
		}

		public Font GetFont(Dictionary fontDictionary)
		{
			if (map.TryGetValue(fontDictionary, out object o))
			{
				return (Font)o;
			}

			// A null result for an unsupported font is cached too, so that dictionary is not
			// converted again.
			External.Fixed.Content.Font font = FontConverter.Convert(fontDictionary, this.glyphReader);
			map.Add(fontDictionary, font);
			return font;
		}

		public Image GetImage(Dictionary xObject)
		{
			if (map.TryGetValue(xObject, out object o))
			{
				return (Image)o;
			}

			Image image = CreateImage(xObject);
			map.Add(xObject, image);
			return image;
		}

		private static Image CreateImage(Dictionary xObject)
		{
			if (xObject.GetString("Subtype") != "Image")
				return null;

			BitmapSource bitmapSource = BitmapConverter.Convert(xObject);
			if (bitmapSource == null)
				return null;

			return new External.Fixed.Content.BitmapImage(bitmapSource);
		}

		public void AddMarkedDrawing(int id, MarkedDrawing markedDrawing)
		{
			// Drawings go to the page last passed to AddPage, so AddPage must come first; for a
			// repeated id the first drawing is kept.
			IDictionary<int, MarkedDrawing> markedDrawings = this.markedDrawings[lastPage];

			if (!markedDrawings.ContainsKey(id))
				markedDrawings.Add(id, markedDrawing);
		}

		public MarkedDrawing GetMarkedDrawing(FixedPage page, int id)
		{
			if (page == null)
				return null;

			IDictionary<int, MarkedDrawing> contents;

			if (!this.markedDrawings.TryGetValue(page, out contents))
				return null;

			MarkedDrawing drawing;

			if (!contents.TryGetValue(id, out drawing))
				return null;

			return drawing;
		}

		public void AddRole(string structureTypeName, string standardStructureTypeName)
		{
			// A duplicate structure type name throws, as Dictionary.Add does.
			this.roleMap.Add(structureTypeName, standardStructureTypeName);
		}
	}
}
