/*
 * Keeps picture settings for rewriting: optional DPI, rotate flag and compression state, where
 * null means unset, a BlipExtLst string list and two XML fragments. The fragments are created with
 * the object and have no setters, so callers fill them in place.
 */
namespace RalsaLin.Document.OpenXml.Preservation
{
    using RalsaLin.OpenXml;
    using System.Collections.Generic;

    internal sealed class PicturePreservationData
    {
        #region Fields

        private readonly PreservedOpenXmlFragment blipFillXmlFragment = new PreservedOpenXmlFragment();

        private readonly PreservedOpenXmlFragment blipXmlFragment = new PreservedOpenXmlFragment();
        #endregion Fields

        #region Properties

        public int? DPISetting { get; set; }

        public bool? RotateWithShape { get; set; }

        public string CompressionState { get; set; }

        /// <summary>
        /// Unlike the fragments, this list starts null and must be assigned before use.
        /// </summary>
        public List<string> BlipExtLst { get; set; }

        public PreservedOpenXmlFragment BlipFillXmlFragment
        {
            get { return this.blipFillXmlFragment; }
        }

        public PreservedOpenXmlFragment BlipXmlFragment
        {
            get { return this.blipXmlFragment; }
        }
        #endregion Properties
    }
}
