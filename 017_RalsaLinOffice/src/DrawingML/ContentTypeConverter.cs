namespace RalsaLin.Office.DrawingML
{
    using System.Collections.Concurrent;
    using System.Collections.Generic;
    using System.Linq;
    using System.Reflection;

    /// <summary>
    /// Attribute data-managing converter for enum-based DrawingML content types.
    /// </summary>
    /// <typeparam name="T">Type of the enumeration.</typeparam>
    internal sealed class ContentTypeConverter<T>
    {
        /// <summary>
        /// The default instance.
        /// </summary>
        public static readonly ContentTypeConverter<T> Default = new ContentTypeConverter<T>();

        // Immutable object
        private readonly ContentTypeDescriptionAttribute?[] enumToAttribute;
        /// <summary>
        /// Content-type strings, including any alternative, map back to one enum value; a duplicate
        /// string makes the constructor throw.
        /// </summary>
        private readonly IDictionary<string, T> stringToEnum;

        private ContentTypeConverter()
        {
            // The attribute array is indexed by the enum's integer value, so the enum's values
            // must run 0..n-1 with no gaps, or the index at line 37 falls outside the array.
            FieldInfo[] fields = ReflectionHelper.GetEnumFields(typeof(T)).ToArray();
            this.enumToAttribute = new ContentTypeDescriptionAttribute?[fields.Length];
            this.stringToEnum = new Dictionary<string, T>();

            foreach (FieldInfo field in fields)
            {
                T value = (T)field.GetValue(null)!;
                ContentTypeDescriptionAttribute contentTypeDescription = ReflectionHelper.GetAttribute<ContentTypeDescriptionAttribute>(field)!;
                // Fields without the attribute leave a null slot, so GetContentType returns null
                // for them.
                this.enumToAttribute[(int)(object)value!] = contentTypeDescription;
                if (contentTypeDescription != null)
                {
                    // Dictionary.Add throws on a duplicate, so no two fields of one enum may share
                    // a content type or alternative.
                    stringToEnum.Add(contentTypeDescription.ContentType, value);
                    if (!string.IsNullOrEmpty(contentTypeDescription.AlternativeContentType))
                        stringToEnum.Add(contentTypeDescription.AlternativeContentType, value);

                    // Add it to the global database
                    ContentTypeConverter.contentTypes.Add(contentTypeDescription.ContentType, contentTypeDescription);
                }
            }
        }

        /// <summary>
        /// Gets the content type from the enumeration value.
        /// </summary>
        public string? GetContentType(T value)
        {
            // Null when the field carries no ContentTypeDescriptionAttribute.
            return this.enumToAttribute[(int)(object)value!]?.ContentType;
        }

        /// <summary>
        /// Gets the flag indicating the part with the given enumeration value should be compressed.
        /// </summary>
        /// <param name="value"></param>
        /// <returns></returns>
        public bool ShouldCompress(T value)
        {
            // Unlike GetContentType, this dereferences the slot directly and throws for a value
            // whose field has no attribute.
            return enumToAttribute[(int)(object)value!]!.ShouldCompress;
        }

        /// <summary>
        /// Parses the enumeration value from the given content type string.
        /// If the string is not recognized, the method returns the default value.
        /// </summary>
        /// <param name="contentType"></param>
        /// <returns></returns>
        public T GetEnumValue(string contentType)
        {
            // Null or empty input maps to default(T), the enum value 0, without a lookup.
            if (string.IsNullOrEmpty(contentType))
            {
                return default!;
            }

            T t;
            // Lookup uses the dictionary's default comparer, so matching is ordinal and
            // case-sensitive.
            if (!this.stringToEnum.TryGetValue(contentType, out t))
                return default!;

            return t;
        }
    }

    /// <summary>
    /// Specifies the content type for the DrawingML part.
    /// </summary>
    [System.AttributeUsage(System.AttributeTargets.Field, AllowMultiple = false)]
    internal sealed class ContentTypeDescriptionAttribute : System.Attribute
    {
        /// <summary>
        /// Gets the content type of the part.
        /// </summary>
        public string ContentType { get; }

        /// <summary>
        /// Gets the file name extension of the part.
        /// </summary>
        public string? FileNameExtension { get; }

        /// <summary>
        /// Gets or sets the value indicating whether the part should be compressed.
        /// </summary>
        public bool ShouldCompress { get; set; } = false;

        /// <summary>
        /// Gets or sets an alternative.
        /// </summary>
        public string? AlternativeContentType { get; set; } = null;

        /// <summary>
        /// Initializes a new instance of the <see cref="ContentTypeDescriptionAttribute"/> class
        /// with the specified content type and file name extension.
        /// </summary>
        /// <param name="contentType">The content type.</param>
        /// <param name="fileNameExtension">The file name extension.</param>
        public ContentTypeDescriptionAttribute(string contentType, string? fileNameExtension)
        {
            // FileNameExtension is stored as given; null means the part has no extension.
            this.ContentType = contentType;
            this.FileNameExtension = fileNameExtension;
        }

        /// <summary>
        /// Initializes a new instance of the <see cref="ContentTypeDescriptionAttribute"/> class
        /// with the specified content type and no file name extension.
        /// </summary>
        /// <param name="contentType">The content type.</param>
        public ContentTypeDescriptionAttribute(string contentType) : this(contentType, null)
        {
        }
    }
}
