/*
 * Wraps a single Pieces string with a plain getter and setter; the value is null until assigned,
 * and nothing here validates or splits it.
 */
using System.ComponentModel.DataAnnotations;

namespace Torlavo.Virtualisation
{
    public class C_Z_EDL_Reperage_Pieces
    {
        #region Constructeurs
        public C_Z_EDL_Reperage_Pieces()
        {

        }
        #endregion
        #region Fields
        private string _Pieces;
        #endregion

        #region Properties
        public string Pieces
        {
            get
            {
                return _Pieces;
            }
            set
            {
                _Pieces = value;
            }

        }
        #endregion

    }
}
