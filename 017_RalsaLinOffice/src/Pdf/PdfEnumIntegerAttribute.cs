using System;

namespace RalsaLin.Office.Pdf
{
    /// <summary>
    /// Specifies an integer value of the enum member.
    /// </summary>
    [AttributeUsage(AttributeTargets.Field)]
    internal sealed class PdfEnumIntegerAttribute : Attribute
    {
        #region Fields

        #region Instance Fields

        /// <summary>
        /// Null here means the parameterless constructor was used, which marks the member as
        /// skipped.
        /// </summary>
        [System.Diagnostics.DebuggerBrowsable(System.Diagnostics.DebuggerBrowsableState.Never)]
        private readonly int? value;

        #endregion

        #endregion

        #region Properties

        #region Instance Properties

        /// <summary>
        /// Gets the integer value of the enum member. 
        /// </summary>
        public int Value => this.value.Value;

        /// <summary>
        /// Gets a value indicating whether the enum member should be skipped when getting its value.
        /// </summary>
        public bool Skip => this.value == null;

        #endregion

        #endregion

        #region Constructors

        /// <summary>
        /// Initializes a new instance of the <see cref="PdfEnumIntegerAttribute"/> class.
        /// </summary>
        /// <param name="value">An integer value.</param>
        public PdfEnumIntegerAttribute(int value)
        {
            // Any int, including zero, counts as a real value; only the parameterless constructor
            // yields Skip.
            this.value = value;
        }

        /// <summary>
        /// Initializes a new instance of the <see cref="PdfEnumIntegerAttribute"/> class.
        /// </summary>
        public PdfEnumIntegerAttribute() { }

        #endregion
    }
}
