/*
 * Holds two shared static lists of C_Mdl_Dev_Interne_Photo behind settable auto-properties that
 * any code in the assembly can read or replace. Every accessor and Creer_MdlDevInterne_1_Photo
 * carry NoInlining, so the JIT keeps each as its own call.
 */
namespace Torlavo.Virtualisation
{
    using System.Collections.Generic;
    using System.Runtime.CompilerServices;

    internal class Liste_MdlDevInterne_1_Photo
    {
        private static List<C_Mdl_Dev_Interne_Photo> _MdlDevInterne_1_Photo;

        [MethodImpl(MethodImplOptions.NoInlining)]
        public static void Creer_MdlDevInterne_1_Photo()
        {
        }

        // Properties
        public static List<C_Mdl_Dev_Interne_Photo> MdlDevInterne_1_Photo
        {
            [MethodImpl(MethodImplOptions.NoInlining)]
            get;
            [MethodImpl(MethodImplOptions.NoInlining)]
            set;
        }

        /// <summary>
        /// Has its own backing store: setting MdlDevInterne_1_Photo leaves this list as it was, and
        /// both start as null.
        /// </summary>
        public static List<C_Mdl_Dev_Interne_Photo> MdlDevInterne_1_Photo_SansCreation
        {
            [MethodImpl(MethodImplOptions.NoInlining)]
            get;
            [MethodImpl(MethodImplOptions.NoInlining)]
            set;
        }
    }
}
