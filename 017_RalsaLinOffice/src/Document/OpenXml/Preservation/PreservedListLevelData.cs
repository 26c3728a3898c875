/*
 * Serializable wrapper around one list level content string, which ToString returns.
 */
namespace RalsaLin.Office.Document.OpenXml.Preservation
{
	using System;

	[Serializable]
	internal sealed class PreservedListLevelData
	{
		public string Content { get; set; }

		public PreservedListLevelData(string content)
		{
			// Null or empty input throws ArgumentException, but later setter calls are not
			// checked.
			if (string.IsNullOrEmpty(content))
				throw new System.ArgumentException(string.Empty, "content");

			Content = content;
		}

		public override string ToString()
		{
			return Content;
		}
	}
}
