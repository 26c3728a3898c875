/*
 * Holds one criteria entry as string properties for its table, type, criterion text, Conf and
 * Nonconf values, observation and photo, each null until a caller sets it.
 */
namespace Torlavo.Virtualisation
{
    public class C_Z_PISCINE_Reperage
    {
        public C_Z_PISCINE_Reperage()
        {
        }
        
        private string _tableaux;
        public string tableaux { get; set; }
        

        private string _type;
        public string type { get; set; }

        private string _Criteres;
        public string Criteres { get; set; }

        private string _Conf;
        public string Conf { get; set; }

        private string _Nonconf;
        public string Nonconf { get; set; }

        private string _Obs;
        public string Obs { get; set; }

        private string _Photo;
        public string Photo { get; set; }

    }
}
