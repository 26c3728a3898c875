/*
 * Holds a point count plus two strings as a plain record; the empty constructor keeps the defaults
 * of 0 and empty strings, and the other sets all three.
 */
namespace Torlavo.Virtualisation
{
    public class C_General_Plan_General
    {
        private int _Nb_Point = 0;
        private string _Point_Perfixe = "";
        private string _Point_Sufixe = "";

        public C_General_Plan_General()
        { }

        public C_General_Plan_General(int __Nb_Point, string __Point_Perfixe, string __Point_Sufixe)
        {
            // Values are stored as given, so a negative count or a null string passes through
            // unchanged.
            _Nb_Point = __Nb_Point; 
            _Point_Perfixe = __Point_Perfixe;
            _Point_Sufixe = __Point_Sufixe;
        }
        public int Nb_Point
        {
            get { return _Nb_Point; }
            set { _Nb_Point = value; }
        }

        public string Point_Perfixe
        {
            get { return _Point_Perfixe; }
            set { _Point_Perfixe = value; }
        }

        public string Point_Sufixe
        {
            get { return _Point_Sufixe; }
            set { _Point_Sufixe = value; }
        }
   }
}
