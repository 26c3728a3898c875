/*
 * Holds a process-wide list of C_Home_Inspection_Hin_Photo entries.
 * Creer_Home_Inspection_Hin_Photo replaces it with a new empty list, and both properties call it
 * when the field is null, so the list starts empty until callers add items or assign another list.
 */
namespace Torlavo.Virtualisation
{
    using System.Collections.Generic;
    using System.Drawing.Drawing2D;
    using System.Drawing.Printing;

    public class Liste_Home_Inspection_Hin_Photo {
        private static List<C_Home_Inspection_Hin_Photo> _Home_Inspection_Hin_Photo;

        public static List<C_Home_Inspection_Hin_Photo> Home_Inspection_Hin_Photo
        {
            get
            {
                // Like the other lists, this getter builds the list when it is null.
                if (_Home_Inspection_Hin_Photo == null)
                    Creer_Home_Inspection_Hin_Photo();
                return _Home_Inspection_Hin_Photo;
            }
            set {
                _Home_Inspection_Hin_Photo = value;
            }
        }

        public static List<C_Home_Inspection_Hin_Photo> Home_Inspection_Hin_Photo_SansCreation
        {
            get {
                // Builds the list on a null read just as Home_Inspection_Hin_Photo does, so both
                // properties return the same instance.
                if (_Home_Inspection_Hin_Photo == null)
                    Creer_Home_Inspection_Hin_Photo();
return _Home_Inspection_Hin_Photo;
            }
            set {
                _Home_Inspection_Hin_Photo = value;
            }
        }

        public static void Creer_Home_Inspection_Hin_Photo()
        {   
            // A later call detaches any list a caller still holds, because the field then points
            // to a fresh one.
            _Home_Inspection_Hin_Photo = new List<C_Home_Inspection_Hin_Photo>();
                    }
    }
}
