/*
 * Holds one string per control-point element, plus a static list of such elements shared across
 * the process. The list is null until Creer_Liste_Assainissement_PtCtrlElements runs, and both
 * list properties read and write that one field.
 */
using System.Collections.Generic;

namespace Torlavo.Virtualisation
{
    public class C_Assainissement_PtCtrlElements
    {
        private string _champs;

        public C_Assainissement_PtCtrlElements()
        {


        }
        public C_Assainissement_PtCtrlElements(string __champs)
        {
            champs = __champs;
        }
        public string champs
        {
            get
            {
                return this._champs;
            }

            set
            {
                this._champs = value;
            }
        }
    }
    public class Liste_Assainissement_PtCtrlElements
    {
        /// <summary>
        /// Static, so every instance and caller sees the same list.
        /// </summary>
        static private List<C_Assainissement_PtCtrlElements> _Assainissement_PtCtrlElements;

        public Liste_Assainissement_PtCtrlElements()
        {
        }

        /// <summary>
        /// Discards any existing list by assigning a new empty one.
        /// </summary>
        static public void Creer_Liste_Assainissement_PtCtrlElements()
        {
            _Assainissement_PtCtrlElements = new List<C_Assainissement_PtCtrlElements>();

        }

        static public List<C_Assainissement_PtCtrlElements> Assainissement_PtCtrlElements
        {
            get
            {
                return _Assainissement_PtCtrlElements;
            }

            set
            {
                _Assainissement_PtCtrlElements = value;
            }
        }

        /// <summary>
        /// Returns the same reference as Assainissement_PtCtrlElements and does not allocate.
        /// </summary>
        static public List<C_Assainissement_PtCtrlElements> Assainissement_PtCtrlElements_SansCreation
        {
            get
            {
                return _Assainissement_PtCtrlElements;
            }

            set
            {
                _Assainissement_PtCtrlElements = value;
            }
        }
    }
}
