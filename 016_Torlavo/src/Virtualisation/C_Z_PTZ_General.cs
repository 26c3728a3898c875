/*
 * Carries ten string values through the settable properties Data_1 to Data_10, with no checks or
 * behaviour of its own.
 */
namespace Torlavo.Virtualisation
{
    public class C_Z_PTZ_General
    {
        public C_Z_PTZ_General()
        {
        }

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

        /// <summary>
        /// Each property stays null until assigned, and nothing requires any of them to be filled,
        /// so any mix of values and nulls can be stored.
        /// </summary>
        public string Data_1 { get; set; }

        public string Data_2 { get; set; }

        public string Data_3 { get; set; }

        public string Data_4 { get; set; }

        public string Data_5 { get; set; }

        public string Data_6 { get; set; }

        public string Data_7 { get; set; }

        public string Data_8 { get; set; }

        public string Data_9 { get; set; }

        public string Data_10 { get; set; }
    }
}
