/*
 * Holds one entry made of four strings, Index, ImageAffiche, TexteAffiche and Valeur; each
 * property passes straight through to its field with no checks.
 */
using System;
using Torlavo.Virtualisation;

namespace Torlavo.mDPE
{
    class C_Mode_DPEPlus_Ch_Esc_Clim
    {
        /// <summary>
        /// All four fields start as null, so readers must handle an entry whose properties were
        /// never set; Index is text, so it compares and sorts as a string.
        /// </summary>
        private string _Index, _ImageAffiche, _TexteAffiche, _Valeur;
        public string Index
        {
            get
            {
                return _Index;
            }
            set
            {
                _Index = value;
            }
        }
        public string ImageAffiche
        {
            get
            {
                return _ImageAffiche;
            }
            set
            {
                _ImageAffiche = value;
            }
        }
        public string TexteAffiche
        {
            get
            {
                return _TexteAffiche;
            }
            set
            {
                _TexteAffiche = value;
            }
        }
        public string Valeur
        {
            get
            {
                return _Valeur;
            }
            set
            {
                _Valeur = value;
            }
        }
    }
}
