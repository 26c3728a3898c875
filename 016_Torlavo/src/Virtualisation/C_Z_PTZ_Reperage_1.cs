/*
 * Holds one record of ten string properties and sorts lists of such records by Data_2, rebuilding
 * the caller's list in place.
 */
using System.Collections.Generic;
using System.Linq;

namespace Torlavo.Virtualisation
{
    public class C_Z_PTZ_Reperage_1
    {
        public C_Z_PTZ_Reperage_1()
        {
        }

        public C_Z_PTZ_Reperage_1(C_Z_PTZ_Reperage_1 _C_Z_PTZ_Reperage_1)
        {
        }

        private string _Data_1;
        private string _Data_2;
        private string _Data_3;
        private string _Data_4;
        private string _Data_5;
        private string _Data_6;
        private string _ClefComposant;
        private string _Travaux;
        private string _Travauxclefs;
        private string _Photo;

        public string ClefComposant { get; set; }

        public string Data_1 { get; set; }

        public string Data_2 { get; set; }

        public string Data_3 { get; set; }

        public string Data_4 { get; set; }

        public string Data_5 { get; set; }

        public string Data_6 { get; set; }

        public string Photo { get; set; }

        public string Travaux { get; set; }

        public string Travauxclefs { get; set; }

        /// <summary>
        /// Orders by Data_2 with the default string comparer, so nulls come first and equal values
        /// keep their earlier order: B, A, B becomes A, B, B. A null list throws, and an empty list
        /// stays empty.
        /// </summary>
        public static void Trier_Data_2_champs(ref List<C_Z_PTZ_Reperage_1> _liste)
        {
            // ToList runs the deferred query now, because clearing the list below would otherwise
            // leave the sort nothing to read.
            var _listeTriee = _liste.OrderBy(a => a.Data_2).ToList();
            _liste.Clear();
            foreach (var _data in _listeTriee)
            {
                // Each entry is a new instance with all ten properties copied, so references held
                // elsewhere to the old entries no longer match the list items.
                _liste.Add(new C_Z_PTZ_Reperage_1 { ClefComposant = _data.ClefComposant, Data_1 = _data.Data_1, Data_2 = _data.Data_2, Data_3 = _data.Data_3, Data_4 = _data.Data_4, Data_5 = _data.Data_5, Data_6 = _data.Data_6, Photo = _data.Photo, Travaux = _data.Travaux, Travauxclefs = _data.Travauxclefs });
            }
        }
    }
}
