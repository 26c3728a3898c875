using Serilog;
using System;
using System.Runtime.CompilerServices;

namespace Torlavo.Virtualisation
{
    /// <summary>
    /// Record of one visited room, held as the single string Pieces.
    /// </summary>
    public class C_General_Pieces_Visites
    {


        #region "Fonctions privées liées."

        /// <summary>
        /// Fonction privée Get Set : Pieces
        /// </summary>
        /// <remarks></remarks>
        private string _Pieces;

        #endregion

        #region "Constructeurs."

        [MethodImpl(MethodImplOptions.NoInlining)]
        public C_General_Pieces_Visites()
        {
        }

        /// <summary>
        /// The string argument is ignored. Pieces stays null after this constructor, so callers
        /// must set the property themselves.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        public C_General_Pieces_Visites(string _p)
        {
        }

        /// <summary>
        /// The source object is not copied, so the new instance starts with Pieces null.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        public C_General_Pieces_Visites(C_General_Pieces_Visites __C_General_Pieces_Visites)
        {
        }

        #endregion

        #region "Les propriétés compilées"

        /// <summary>
        /// Public Get Set propriété : Pieces
        /// </summary>
        /// <value> _Pieces
        /// Return : Retourne la valeur avec un accesseur Get.
        /// Alimente : Alimente la valeur avec un accesseur Set.
        /// </value>
        /// <returns>Type : String</returns>
        /// <remarks></remarks>
        public string Pieces
        {
            [MethodImpl(MethodImplOptions.NoInlining)]
            get
            {
                return _Pieces;
            }

            [MethodImpl(MethodImplOptions.NoInlining)]
            set
            {
                _Pieces = value;
            }
        }

        #endregion

    }
}
