/*
 * Holds two shared static lists of C_Mdl_Dev_Interne_description behind settable auto-properties
 * that any code in the assembly can read or replace. Every accessor and
 * Creer_MdlDevInterne_22_description carry NoInlining, so the JIT keeps each as its own call.
 */
namespace Torlavo.Virtualisation
{
    using System.Collections.Generic;
    using System.Runtime.CompilerServices;

    internal class Liste_MdlDevInterne_22_description
    {
        private static List<C_Mdl_Dev_Interne_description> _MdlDevInterne_22_description;

        [MethodImpl(MethodImplOptions.NoInlining)]
        public static void Creer_MdlDevInterne_22_description()
        {
        }

        // Properties
        public static List<C_Mdl_Dev_Interne_description> MdlDevInterne_22_description
        {
            [MethodImpl(MethodImplOptions.NoInlining)]
            get;
            [MethodImpl(MethodImplOptions.NoInlining)]
            set;
        }

        /// <summary>
        /// Has its own backing store: setting MdlDevInterne_22_description leaves this list
        /// unchanged, and both read as null until set.
        /// </summary>
        public static List<C_Mdl_Dev_Interne_description> MdlDevInterne_22_description_SansCreation
        {
            [MethodImpl(MethodImplOptions.NoInlining)]
            get;
            [MethodImpl(MethodImplOptions.NoInlining)]
            set;
        }
    }
}
