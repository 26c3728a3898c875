/*
 * Carries six string properties for one record: ClefComposant beside Data_1 to Data_4 and
 * Surface_Moyenne. None has checks, and Surface_Moyenne is kept as text, so callers must parse any
 * numeric use.
 */
namespace Torlavo.Virtualisation
{
    public class C_Z_PTZ_Reperage_2
    {
        public C_Z_PTZ_Reperage_2()
        {
        }

        private string _Data_1;
        private string _Data_2;
        private string _Data_3;
        private string _Data_4;
        private string _Surface_Moyenne;
        private string _ClefComposant;

        public string ClefComposant { get; set; }

        public string Data_1 { get; set; }

        public string Data_2 { get; set; }

        public string Data_3 { get; set; }

        public string Data_4 { get; set; }

        public string Surface_Moyenne { get; set; }
    }
}
