/*
 * Defines a mutable record of three strings, @ref, ColoredButton and Description, each held in an
 * auto-property that reads as null until assigned. The constructor and every accessor carry
 * NoInlining, so the JIT keeps each one as its own call.
 */
namespace Torlavo.Virtualisation
{
    using System.Runtime.CompilerServices;

    internal class C_Mdl_Dev_Interne_Photo
    {
        [MethodImpl(MethodImplOptions.NoInlining)]
        public C_Mdl_Dev_Interne_Photo()
        {
        }

        // Properties
        public string @ref
        {
            [MethodImpl(MethodImplOptions.NoInlining)]
            get;
            [MethodImpl(MethodImplOptions.NoInlining)]
            set;
        }

        public string ColoredButton
        {
            [MethodImpl(MethodImplOptions.NoInlining)]
            get;
            [MethodImpl(MethodImplOptions.NoInlining)]
            set;
        }

        public string Description
        {
            [MethodImpl(MethodImplOptions.NoInlining)]
            get;
            [MethodImpl(MethodImplOptions.NoInlining)]
            set;
        }
    }
}
