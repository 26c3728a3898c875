namespace RalsaLin.Pdf.Objects
{
	using System;

	using RalsaLin.Pdf.Content;
	using RalsaLin.Pdf.Content.Text;
	using RalsaLin.Pdf.Filters;

	/// <summary>
	/// Provides extension methods to the contnts objects.
	/// </summary>
	internal static class PdfContentExtensions
	{
		/// <summary>
		/// Gets the <see cref="PdfBasicObject"/> object to which the specified <see cref="PdfName"/> is mapped in this <see cref="PdfContentFormat"/>
		/// and indicates whether the <see cref="PdfBasicObject"/> object is found.
		/// </summary>
		/// <param name="format">
		/// The content format.
		/// </param>
		/// <param name="key">
		/// The key name of the value to get.
		/// </param>
		/// <param name="value">
		/// When this method returns, contains the value associated with the specified key, if the key is found; otherwise, <see cref="PdfBasicObject.Null"/>. This parameter is passed uninitialized.
		/// </param>
		/// <returns>
		/// true if the <see cref="PdfContentFormat"/> contains the specified key; otherwise, false.
		/// </returns>
		/// <exception cref="ArgumentNullException">
		/// <paramref name="format"/> is null.
		/// -or-
		/// <paramref name="key"/> is null.
		/// </exception>
		public static bool TryGetValue(this PdfContentFormat format, PdfName key, out PdfBasicObject value)
		{
			if (format == null)
			{
				throw new ArgumentNullException(nameof(format));
			}

			if (key == null)
			{
				throw new ArgumentNullException(nameof(key));
			}

			IPdfGraphicsStateEntryInfo info;
			if (PdfFormatHelper.graphicsStateEntries.TryGetValue(key, out info))
			{
				value = info.GetFormatValue(format);
				return true;
			}
			value = PdfBasicObject.Null;
			return false;
		}

		/// <summary>
		/// Associates the specified <see cref="PdfBasicObject"/> with the specified <see cref="PdfName"/>
		/// in this <see cref="PdfContentFormat"/>.
		/// </summary>
		/// <param name="format">
		/// The content format.
		/// </param>
		/// <param name="key">
		/// The <see cref="PdfName"/> for the value to get.
		/// </param>
		/// <param name="value">
		/// The <see cref="PdfBasicObject"/> value for set.
		/// </param>
		/// <returns>
		/// true if the format value of the specified value is available; otherwise, false.
		/// </returns>
		/// <exception cref="ArgumentNullException">
		/// <paramref name="format"/> is null.
		/// -or-
		/// <paramref name="key"/> is null.
		/// </exception>
		public static bool SetValue(this PdfContentFormat format, PdfName key, PdfBasicObject value)
		{
			if (format == null)
			{
				throw new ArgumentNullException(nameof(format));
			}

			if (key == null)
			{
				throw new ArgumentNullException(nameof(key));
			}

			IPdfGraphicsStateEntryInfo info;
			if (PdfFormatHelper.graphicsStateEntries.TryGetValue(key, out info))
			{
				info.SetFormatValue(format, value);
				return true;
			}
			return false;
		}

		/// <summary>
		/// Get the <see cref="PdfBasicObject"/> object to which this <see cref="PdfEncodedContentString"/>'s value is mapped or
		/// <see cref="PdfString.Empty"/> if this object doesn't have a value.
		/// </summary>
		/// <param name="value">
		/// The encoded content string value.
		/// </param>
		/// <returns>
		/// The value to which this <see cref="PdfEncodedContentString"/>'s value is mapped or
		/// <see cref="PdfString.Empty"/> if this object doesn't have a value.
		/// </returns>
		public static PdfBasicObject GetStringOrArray(this PdfEncodedContentString value)
		{
			PdfBasicObject basicObj = value.ValueOrEmpty;
			if (basicObj.ObjectType == PdfBasicObjectType.Array)
			{
				((PdfArray)basicObj).SetDeepReadOnly();
			}
			return basicObj;
		}

		internal static PdfBasicObject CloneIfNeeded(this PdfBasicObject value, IPdfDocumentProvider documentProvider)
		{
			if (value == null)
			{
				throw new ArgumentNullException(nameof(value));
			}
			if (value.IsValue)
			{
				return value;
			}
			PdfContentResource.VerifyOrSetOrClone((PdfBasicContainer)value, documentProvider.Document, false, out var local);
			return local;
		}
	}
}
