/*
 * Serializable pair of an inline content string and an under-run flag, where IsUnderRun is fixed
 * at construction and ToString yields the content.
 */
namespace RalsaLin.Office.Document.OpenXml.Preservation
{
	using System;

	[Serializable]
	internal sealed class PreservedInlineContent
	{
		public bool IsUnderRun { get; private set; }

		public string Content { get; set; }

		public PreservedInlineContent(bool isUnderRun, string content)
		{
			// Null or empty content throws, but the public Content setter can still change it
			// later.
			if (string.IsNullOrEmpty(content))
				throw new System.ArgumentException(string.Empty, "content");

			IsUnderRun = isUnderRun;
			Content = content;
		}

		public override string ToString()
		{
			return this.Content;
		}
	}
}
