/*
 * Carries seven string properties, the shape of C_Z_PTZ_Reperage_2 plus _ClefComposant.
 * ClefComposant and _ClefComposant are separate properties, so setting one leaves the other
 * unchanged and null until assigned.
 */
namespace Torlavo.Virtualisation
{
    public class C_Z_PTZ_Reperage_3
    {
        public C_Z_PTZ_Reperage_3()
        {
        }

        private string _Data_1;
        private string _Data_2;
        private string _Data_3;
        private string _Data_4;
        private string _Surface_Moyenne;
        private string __ClefComposant;

        public string _ClefComposant { get; set; }

        public string ClefComposant { get; set; }

        public string Data_1 { get; set; }

        public string Data_2 { get; set; }

        public string Data_3 { get; set; }

        public string Data_4 { get; set; }

        public string Surface_Moyenne { get; set; }
    }
}
