/*
 * Holds a ClefComposant value plus nine generic text slots, Data_1 to Data_9, all null after
 * construction; the type applies no rules, so the meaning and format of each slot come from the
 * code that fills and reads it.
 */
namespace Torlavo.Virtualisation
{
    public class C_Z_Robien_Listes1
    {
        public C_Z_Robien_Listes1()
        {
        }

        private string _ClefComposant;
        public string ClefComposant { get; set; }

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

        private string _Data_8;
        public string Data_8 { get; set; }

        private string _Data_9;
        public string Data_9 { get; set; }



    }
}
