/*
 * Routes content-type queries either to the generic ContentTypeConverter<T>.Default, for a value
 * or an enum type, or to the shared contentTypes table, for a content-type string. Strings missing
 * from the table yield false for compression and null for the extension; keys match
 * case-sensitively, and a null key throws.
 */
using System.Collections.Generic;

namespace RalsaLin.DrawingML {
	internal static class ContentTypeConverter {

		public static string GetContentType<T>( T value ) => ContentTypeConverter<T>.Default.GetContentType( value );

		public static bool ShouldCompress<T>( T value ) => ContentTypeConverter<T>.Default.ShouldCompress( value );

		public static bool ShouldCompress( string contentType ) =>
				ContentTypeConverter.contentTypes.TryGetValue( contentType, out var description )
						? description.ShouldCompress
						: false;

		public static string GetExtension( string contentType ) =>
				ContentTypeConverter.contentTypes.TryGetValue( contentType, out var description )
						? description.FileNameExtension
						: null;

		public static T GetEnumValue<T>( string contentType ) => ContentTypeConverter<T>.Default.GetEnumValue( contentType );

		internal static readonly IDictionary<string, ContentTypeDescriptionAttribute> contentTypes =
				new Dictionary<string, ContentTypeDescriptionAttribute>();
	}
}
