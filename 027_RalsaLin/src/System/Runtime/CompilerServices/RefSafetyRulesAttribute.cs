/*
 * A module-level attribute, allowed at most once per module, that stores the integer passed to its
 * constructor.
 */
using System;

namespace System.Runtime.CompilerServices {

    [AttributeUsage(AttributeTargets.Module, AllowMultiple = false, Inherited = false)]
    internal sealed partial class RefSafetyRulesAttribute : Attribute {
        public RefSafetyRulesAttribute(int version) {
            Version = version;
        }

        public int Version { get; }
    }
}
