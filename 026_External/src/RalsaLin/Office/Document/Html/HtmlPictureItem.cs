/*
 * Pairs a Picture with the file name chosen for it. Instances are the values of the Stream-keyed
 * image cache that the HTML writer and exporter pass around.
 */
using System.Runtime.CompilerServices;
using RalsaLin.Office.Document;

namespace RalsaLin.Office.Document.Html
{
	internal sealed class HtmlPictureItem
	{
		[MethodImpl(MethodImplOptions.NoInlining)]
		public HtmlPictureItem(Picture picture, string fileName)
		{
			this.picture = picture;
			this.fileName = fileName;
		}

		public Picture Picture
		{
			[MethodImpl(MethodImplOptions.NoInlining)]
			get
			{
				return this.picture;
			}
		}

		public byte[] PictureBytes
		{
			[MethodImpl(MethodImplOptions.NoInlining)]
			get
			{
				return this.pictureBytes;
			}
		}

		public string FileName
		{
			[MethodImpl(MethodImplOptions.NoInlining)]
			get
			{
				return this.fileName;
			}
		}

		private readonly Picture picture;

		private byte[] pictureBytes;

		private readonly string fileName;
	}
}
