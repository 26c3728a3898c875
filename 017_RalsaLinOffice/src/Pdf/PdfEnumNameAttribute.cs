using System;

namespace RalsaLin.Office.Pdf
{
    /// <summary>
    /// Specifies a name of the enum member.
    /// </summary>
    [AttributeUsage(AttributeTargets.Field)]
    internal sealed class PdfEnumNameAttribute : Attribute
    {
        #region Properties

        #region Instance Properties

        /// <summary>
        /// Gets the name of the enum member. 
        /// </summary>
        public string Name { get; }

        /// <summary>
        /// Gets a value indicating whether the enum member should be skipped when getting its value.
        /// </summary>
        public bool Skip => this.Name == null;

        #endregion

        #endregion

        #region Constructors

        /// <summary>
        /// Initializes a new instance of the <see cref="PdfEnumNameAttribute"/> class.
        /// </summary>
        public PdfEnumNameAttribute(string name)
        {
            // A null name marks the member as skipped.
            this.Name = name;
        }

        #endregion
    }
}
