/*
 * An empty, sealed attribute class that is visible only inside this assembly.
 */
using System;

namespace System.Runtime.CompilerServices {

    internal sealed class IsReadOnlyAttribute : Attribute {
        public IsReadOnlyAttribute() { }
    }
}
