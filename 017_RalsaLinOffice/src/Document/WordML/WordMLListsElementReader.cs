/*
 * Reads a WordML "lists" element into a WordMLListDefinitionsIn, which Read returns. Child
 * elements are handled in document order. Picture bullets are stored by listPicBulletId, abstract
 * list definitions ("listDef") are stored as ListStyle objects by listDefId, and list instances
 * ("list") are wrapped around those ListStyles and registered by ilfo. Both lookups use dictionary
 * indexers, so a level's lvlPicBulletId and an instance's ilst must name entries read earlier in
 * the element, or a KeyNotFoundException is thrown. The class also serves as the drawing-reader
 * context, so WordMLDrawingReader.ReadPict can reach the document's VML shape types and binary
 * data while bullet pictures are read.
 */
using System;
using System.Collections.Generic;
using System.Globalization;
using RalsaLin.Office.Document.StyleImplementation;
using RalsaLin.Office.Document.WordML.Drawing;
using RalsaLin.Office.OpenXml.Xml;

namespace RalsaLin.Office.Document.WordML
{
	internal sealed class WordMLListsElementReader : WordMLIDrawingReaderContext
	{
		private readonly WordMLReadContext readContext;
		private readonly WordMLListDefinitionsIn listDefinitions;
		/// <summary>
		/// Picture bullets by listPicBulletId. An entry may be null when the bullet had no "pict"
		/// child or its inline was not a Picture.
		/// </summary>
		private readonly IDictionary<int, Picture> listPicBullets = new Dictionary<int, Picture>();
		/// <summary>
		/// Abstract definitions by listDefId. A later listDef with the same id replaces the earlier
		/// one.
		/// </summary>
		private readonly IDictionary<long, ListStyle> abstractLists = new Dictionary<long, ListStyle>();

		private WordMLListsElementReader(WordMLReadContext readContext)
		{
			this.readContext = readContext;
			// Starts from the document's NoNum style. This is the object Read hands back once
			// every child has been processed.
			this.listDefinitions = new WordMLListDefinitionsIn(this.readContext.Document.Styles.NoNum);
		}

		public DocumentModel Document
		{
			get { return readContext.Document; }
		}

		IDictionary<string, WordMLVmlShapeType> WordMLIDrawingReaderContext.VmlShapeTypes
		{
			get { return readContext.VmlShapeTypes; }
		}

		public IDictionary<string, byte[]> ShapeBinaryData
		{
			get { return readContext.ShapeBinaryData; }
		}

		/// <summary>
		/// Builds a new reader on each call, so picture bullets and abstract lists never carry over
		/// from one lists element to another.
		/// </summary>
		public static WordMLListDefinitionsIn Read(WordMLReadContext readContext, XElement lists)
		{
			WordMLListsElementReader reader = new WordMLListsElementReader(readContext);
			reader.ReadNumberingDefinitions(lists);
			return reader.listDefinitions;
		}

		private void ReadNumberingDefinitions(XElement lists)
		{
			// Only a "lists" element is accepted. Unknown children inside it are ignored by the
			// switch below.
			if (lists.Name != "lists")
			{
				throw new InvalidOperationException(Messages.InvalidXmlElement("lists", lists.Name));
			}

			foreach (XElement numberingDefinitionItem in lists.Elements)
			{
				switch (numberingDefinitionItem.Name)
				{
					case ("listPicBullet"):
						this.ReadPictureListSymbolDefinition(numberingDefinitionItem);
						break;
					case ("listDef"):
						this.ReadAbstractListDefinition(numberingDefinitionItem);
						break;
					case ("list"):
						this.ReadListDefinitionInstance(numberingDefinitionItem);
						break;
				}
			}
		}

		private void ReadAbstractListDefinition(XElement listDef)
		{
			// listDefId is required: reading Value on the missing nullable throws
			// InvalidOperationException.
			long listDefId = listDef.GetAttribute<long>("listDefId").Value;
			var listStyle = new ListStyle();
			foreach (var child in listDef.Elements)
			{
				switch (child.Name)
				{
					case "lsid":
						// Parsed as hexadecimal, so a val of "1A" gives 26. The same applies to
						// tmpl below.
						listStyle.Identifier = child.GetAttribute<int>("val", NumberStyles.HexNumber);
						break;
					case "plt":
						listStyle.ListType = WordMLConvert.ConvertToListStyleType(child["val"]);
						break;
					case "tmpl":
						listStyle.TemplateCode = child.GetAttribute<int>("val", NumberStyles.HexNumber);
						break;
					case "name":
						listStyle.ListName = child["val"];
						break;
					case "styleLink":
						listStyle.Name = child["val"];
						break;
					case "listStyleLink":
						// The linked style name is recorded in listDefinitions against this
						// ListStyle, not on the ListStyle itself.
						listDefinitions.AddListStyleLink(listStyle, child["val"]);
						break;
					case "lvl":
						string pStyle, pPrStyle, rPrStyle;
						var lvl = ReadNumberingLevelDefinition(child, out pStyle, out pPrStyle, out rPrStyle);
						// Stored at the level's ilvl index. A second lvl with the same ilvl
						// overwrites the first.
						listStyle.lvl[lvl.Key] = lvl.Value;
						// Style names are registered only when at least one of the three is
						// non-empty. They are tied to the level format at the same index.
						if (!string.IsNullOrEmpty(pStyle) || !string.IsNullOrEmpty(pPrStyle) || !string.IsNullOrEmpty(rPrStyle))
						{
							listDefinitions.AddListLevelStyles(listStyle.ListLevelFormats[lvl.Key], pStyle, pPrStyle, rPrStyle);
						}
						break;
				}
			}

			// Runs after all children are read, so the style is attached to the document with
			// every level already filled in.
			listStyle.SetDocument(readContext.Document, false, false);

			abstractLists[listDefId] = listStyle;
		}

		private KeyValuePair<int, ListLevelFormatData> ReadNumberingLevelDefinition(XElement lvl, out string pStyle, out string pPrStyle, out string rPrStyle)
		{
			// The three style outputs stay null unless a pStyle child appears or the pPr/rPr
			// helpers report a style.
			pStyle = pPrStyle = rPrStyle = null;

			// ilvl is required and becomes the key of the returned pair. tplc (hex) and tentative
			// stay null when absent.
			var ilvl = lvl.GetAttribute<int>("ilvl").Value;
			var data = new ListLevelFormatData();
			data.Tplc = lvl.GetAttribute<int>("tplc", NumberStyles.HexNumber);
			data.Tentative = lvl.GetAttribute<bool>("tentative");

			foreach (var child in lvl.Elements)
			{
				switch (child.Name)
				{
					case "start":
						data.Start = child.GetAttribute<int>("val").Value;
						break;
					case "nfc":
						data.NumFmt = WordMLConvert.ToNumberStyle(child["val"]);
						break;
					case "lvlRestart":
						data.LvlRestart = child.GetAttribute<int>("val").Value;
						break;
					case "pStyle":
						pStyle = child["val"];
						break;
					case "isLgl":
						// An isLgl element without a val attribute counts as true.
						data.IsLgl = child.GetAttribute<bool>("val") ?? true;
						break;
					case "suff":
						data.Suff = WordMLConvert.ConvertToListTrailingCharacter(child["val"]);
						break;
					case "lvlText":
						data.LvlText = child["val"];
						data.LvlTextNull = child.GetAttribute<bool>("null");
						break;
					case "lvlPicBulletId":
						int bulletId = child.GetAttribute<int>("val").Value;
						// The bullet must already be in listPicBullets, or the indexer throws. The
						// stored picture may itself be null.
						data.LvlPicBullet = listPicBullets[bulletId];
						break;
					case "lvlJc":
						data.LvlJc = WordMLConvert.ToHorizontalAlignment(child["val"]);
						break;
					case "pPr":
						data.PPr = WordMLReaderHelper.ReadParagraphFormatData(child, out pPrStyle);
						data.PPr.Document = readContext.Document;
						break;
					case "rPr":
						data.RPr = WordMLReaderHelper.ReadCharacterFormatData(child, out rPrStyle);
						data.RPr.Document = readContext.Document;
						break;
				}
			}
			// Set after the loop, so the level data points at the document whether or not pPr/rPr
			// were present.
			data.Document = readContext.Document;
			return new KeyValuePair<int, ListLevelFormatData>(ilvl, data);
		}

		private void ReadListDefinitionInstance(XElement list)
		{
			// ilfo is required and becomes the key the instance is registered under.
			var ilfo = list.GetAttribute<int>("ilfo").Value;
			ListStyleInstance definition = null;
			foreach (var child in list.Elements)
			{
				switch (child.Name)
				{
					case "ilst":
						long abstractListId = child.GetAttribute<long>("val").Value;
						// A negative ilst returns early, so SetList is never called and no
						// instance is registered for this ilfo.
						if (abstractListId<0)
						{
							return;
						}
						// The abstract definition must have been read earlier in the same lists
						// element.
						definition = new ListStyleInstance(abstractLists[abstractListId]);
						break;
					case "lvlOverride":
						int ilvl;
						int? startOverride;
						string pStyle, pPrStyle, rPrStyle;
						var lvlOverride = ReadNumberingLevelDefinitionOverride(child, out ilvl, out startOverride, out pStyle, out pPrStyle, out rPrStyle);
						var listLevelOverride = new ListLevelOverride();
						// Depends on ilst coming before lvlOverride, because definition stays null
						// until ilst is read.
						definition.lvlOverride[ilvl] = listLevelOverride;
						listLevelOverride.startOverride = startOverride;
						// Value is null when the override had no lvl child. In that case only
						// startOverride is kept.
						if (lvlOverride.Value != null)
						{
							listLevelOverride.lvl = lvlOverride.Value;
							if (!string.IsNullOrEmpty(pStyle) || !string.IsNullOrEmpty(pPrStyle) || !string.IsNullOrEmpty(rPrStyle))
							{
								listDefinitions.AddListLevelStyles(definition.ListLevelFormats[ilvl], pStyle, pPrStyle, rPrStyle);
							}
						}
						break;
				}
			}

			listDefinitions.SetList(ilfo, definition);
		}

		/// <summary>
		/// Stops at the first lvl child and returns its parsed level, so a startOverride that
		/// follows it is not read. With no lvl child, it returns a default pair: key 0, value null.
		/// </summary>
		private KeyValuePair<int, ListLevelFormatData> ReadNumberingLevelDefinitionOverride(XElement lvlOverride, out int ilvl, out int? startOverride, out string pStyle, out string pPrStyle, out string rPrStyle)
		{
			startOverride = null;
			pStyle = pPrStyle = rPrStyle = null;
			var ilvl0 = lvlOverride.GetAttribute<int>("ilvl");
			ilvl = ilvl0.Value;
			foreach (var child in lvlOverride.Elements)
			{
				switch (child.Name)
				{
					case "startOverride":
						// Reuses ilvl0 to hold the start value. ilvl has already been copied out.
						ilvl0 = child.GetAttribute<int>("val");
						startOverride = ilvl0.Value;
						break;
					case "lvl":
						return ReadNumberingLevelDefinition(child, out pStyle, out pPrStyle, out rPrStyle);
				}
			}
			return new KeyValuePair<int, ListLevelFormatData>();
		}

		private void ReadPictureListSymbolDefinition(XElement numPicBullet)
		{
			// The id is required. If several "pict" children exist, the last one read wins.
			var listPicBulletId = numPicBullet.GetAttribute<int>("listPicBulletId").Value;
			Inline picture = null;
			foreach (var child in numPicBullet.Elements)
			{
				if (child.Name=="pict")
				{
					picture = WordMLDrawingReader.ReadPict(child, this);
				}
			}
			// An inline that is not a Picture is stored as null.
			listPicBullets[listPicBulletId] = picture as Picture;
		}
		/// <summary>
		/// Text boxes inside bullet pictures are not read. The drawing reader receives null.
		/// </summary>
		TextBox WordMLIDrawingReaderContext.ReadTextBoxBlocks(XElement textbox)
		{
			return null;
		}
	}
}
