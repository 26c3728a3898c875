/*
 * Carries fourteen string values through the settable properties Data_1 to Data_14. It has no
 * checks, conversions or behaviour of its own. Callers may set and read the values in any order,
 * and nothing ties one value to another.
 */
namespace Torlavo.Virtualisation
{
    public class C_Z_PISCINE_General
    {
        public C_Z_PISCINE_General()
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
        private string _Data_11;
        private string _Data_12;
        private string _Data_13;
        private string _Data_14;

        /// <summary>
        /// Every property is null after the parameterless constructor until a caller assigns it, so
        /// readers should expect null for any value left unfilled.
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

        public string Data_11 { get; set; }

        public string Data_12 { get; set; }

        public string Data_13 { get; set; }

        public string Data_14 { get; set; }
    }
}
