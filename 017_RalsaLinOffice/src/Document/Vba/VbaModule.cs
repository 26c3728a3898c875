/*
 * Wraps one module record from the lower-level VBA storage layer. Name and Code read and write
 * straight through to that record, and Type casts its stored type between two enums of the same
 * name. Create builds a new record and wraps it. Equality and hashing both defer to the wrapped
 * record, so two wrapper objects over the same record compare equal.
 */
using System.Diagnostics;
using VbaModuleData = RalsaLin.Office.Vba.VbaModuleData;

namespace RalsaLin.Office.Document.Vba
{
    public sealed class VbaModule
    {
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        internal VbaModuleData Data { get; }

        internal VbaModule(VbaModuleData data)
        {
            Data = data;
        }

        /// <summary>
        /// The name of the module.
        /// </summary>
        public string Name
        {
            get
            {
                return Data.Name;
            }
            set
            {
                Data.Name = value;
            }
        }

        /// <summary>
        /// The VBA code of the module.
        /// </summary>
        public string Code
        {
            get
            {
                return Data.Code;
            }
            set
            {
                Data.Code = value;
            }
        }

        /// <summary>
        /// The type of module: procedural or document.
        /// </summary>
        public VbaModuleType Type
        {
            get
            {
                // The cast converts by numeric value, not by name, so both VbaModuleType enums
                // must keep matching values.
                return (VbaModuleType)Data.Type;
            }
        }

        internal static VbaModule Create(string name, string code, VbaModuleType vbaModuleType)
        {
            return new VbaModule(
                new VbaModuleData(name, code, (RalsaLin.Office.Vba.VbaModuleType)vbaModuleType)
            );
        }

        public override bool Equals(object obj)
        {
            var other = obj as VbaModule;
            if (other == null)
            {
                return false;
            }

            // Equality follows the record's own Equals, and GetHashCode below uses the same
            // record, so the two stay consistent.
            return Data.Equals(other.Data);
        }
        public override int GetHashCode()
        {
            return Data.GetHashCode();
        }
    }
}
