namespace RalsaLin.Office.Document.Vba
{
    using RalsaLin.Office.Document.Internal;

    /// <summary>
    /// Specifies the type of VBA module.
    /// </summary>
    public enum VbaModuleType
    {
        /// <summary>
        /// Procedural module.
        /// </summary>
        Procedural,

        /// <summary>
        /// Document module.
        /// 
        /// More common for Excel than Word workbooks.
        /// </summary>
        Document,

        /// <summary>
        /// Class module.
        /// </summary>
        Class,

        /// <summary>
        /// Designer module (i.e. a form).
        /// </summary>
        Designer
    }
}
