/*
 * Holds eleven string values in numbered slots, Data_0 through Data_10, each read and written
 * through a matching property, with no other logic in the class.
 */
namespace Torlavo.Virtualisation
{
    public class C_Z_CtrlGaz_Conformites
    {
        /// <summary>
        /// Every slot starts as null and stays null until its setter runs; setters store any
        /// string, null or empty included, without checking or converting it.
        /// </summary>
        private string _Data_0;
        private string _Data_1;
        private string _Data_2;
        private string _Data_3;
        private string _Data_4;
        private string _Data_5;
        private string _Data_6;
        private string _Data_7;
        private string _Data_8;
        private string _Data_9;
        private string _Data_10;

        public string Data_0 { get => _Data_0; set => _Data_0 = value; }
        public string Data_1 { get => _Data_1; set => _Data_1 = value; }
        public string Data_2 { get => _Data_2; set => _Data_2 = value; }
        public string Data_3 { get => _Data_3; set => _Data_3 = value; }
        public string Data_4 { get => _Data_4; set => _Data_4 = value; }
        public string Data_5 { get => _Data_5; set => _Data_5 = value; }
        public string Data_6 { get => _Data_6; set => _Data_6 = value; }
        public string Data_7 { get => _Data_7; set => _Data_7 = value; }
        public string Data_8 { get => _Data_8; set => _Data_8 = value; }
        public string Data_9 { get => _Data_9; set => _Data_9 = value; }
        public string Data_10 { get => _Data_10; set => _Data_10 = value; }
    }
}
