/*
 * Stores seven generic text slots, Data_1 to Data_7, each null until set; nothing in the type says
 * what a slot holds, so the meaning of each position comes only from the code that fills and reads
 * it.
 */
namespace Torlavo.Virtualisation
{
    public class C_Z_PISCINE_Reperage_DATA
    {
        public C_Z_PISCINE_Reperage_DATA()
        {
        }
        
        private string _Data_1;
        public string Data_1 { get; set; }
        
        private string _Data_2;
        public string Data_2 { get; set; }

        private string _Data_3;
        public string Data_3 { get; set; }

        private string _Data_4;
        public string Data_4 { get; set; }

        private string _Data_5;
        public string Data_5 { get; set; }

        private string _Data_6;
        public string Data_6 { get; set; }

        private string _Data_7;
        public string Data_7 { get; set; }



    }
}
