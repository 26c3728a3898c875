namespace RalsaLin.Document.Html
{
	using System.Collections.Generic;
	using System.IO;

	/// <summary>
	/// Used for operation on images during Html export.
	/// </summary>
	internal static class HtmlPicturesExporter
	{
		#region Methods

		/// <summary>
		/// Adds a picture in the Html picture items dictionary.
		/// </summary>
		/// <param name="imageCache">Image cache keeping already imported pictures.</param>
		/// <param name="picture">Picture that we want to be processed.</param>
		/// <returns>Processed picture.</returns>
		public static HtmlPictureItem GetPictureItem(this Dictionary<Stream, HtmlPictureItem> imageCache, Picture picture)
		{
			var stream = picture.PictureStream;

			if (!imageCache.TryGetValue(stream, out var item))
			{
				imageCache.Add(stream, item = new HtmlPictureItem(picture, "Image" + (imageCache.Count + 1)));
			}

			return item;
		}

		#endregion
	}
}
