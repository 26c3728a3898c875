/*
 * Reads block content into a given collection by bracketing the base read with Begin and
 * EndBlockContent. The outer collection and text frames are restored afterwards.
 */
using RalsaLin.Document;
using RalsaLin.OpenXml.Xml;

namespace RalsaLin.Document.WordML
{
	internal sealed class WordMLBlockReaderStrategy : WordMLBlockReaderStrategyBase
	{
		private readonly BlockCollection items;

		public WordMLBlockReaderStrategy(WordMLReadContext readContext, BlockCollection items)
			: base(readContext, int.MaxValue)
		{
			this.items = items;
		}

		public override void Read(XElement rootElement)
		{
			BlockContext.BeginBlockContent(items);
			base.Read(rootElement);
			BlockContext.EndBlockContent();
		}
	}
}
