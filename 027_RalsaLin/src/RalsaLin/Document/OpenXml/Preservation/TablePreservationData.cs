/*
 * Holds range-permission strings for a table in a list created with the object; callers add to it
 * directly.
 */
namespace RalsaLin.Document.OpenXml.Preservation {
    using System.Collections.Generic;

    internal sealed class TablePreservationData {

        #region Properties

        public List<string> RangePermissions { get; } = new List<string> ();
        #endregion Properties

    }
}
