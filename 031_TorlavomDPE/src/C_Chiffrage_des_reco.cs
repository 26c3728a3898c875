/*
 * Pairs a reference identifier with a surface value. Both are plain stored fields with no checks,
 * so an unset id_ref reads as null and an unset Surface reads as 0.
 */
namespace Torlavo.mDPE
{
    class C_Chiffrage_des_reco
    {
        private string _id_ref;
        public string id_ref
        {
            get
            {
                return this._id_ref;
            }
            set
            {
                this._id_ref = value;
            }

        }

        private double _Surface;
        public double Surface
        {
            get
            {
                return this._Surface;
            }
            set
            {
                this._Surface = value;
            }

        }

    }
}
