/*
 * Holds one timed sampling sequence as a flat set of string properties, each a plain get/set over
 * its own private field with no checks or conversion. Dates, times, duration and flow rate stay
 * text, so any parsing, arithmetic or validation falls to the code that reads them.
 */
namespace Torlavo.Virtualisation
{
    public class C_Z_Amiante_EmpoussIndiv_Sequences
    {
        private string _id_classement_champs;
        public string id_classement_champs
        {
            get { return _id_classement_champs; }
            set { _id_classement_champs = value; }
        }


        public C_Z_Amiante_EmpoussIndiv_Sequences()
        {
        }
        public C_Z_Amiante_EmpoussIndiv_Sequences(C_Z_Amiante_EmpoussIndiv_Sequences element)
        {
        }

        /// <summary>
        /// Both keys below are independent strings; nothing here ties a sequence to its parent or
        /// checks that either one is set.
        /// </summary>
        private string _ClefComposantPrlvtIndiv;

        public string ClefComposantPrlvtIndiv
        {
            get { return _ClefComposantPrlvtIndiv; }
            set { _ClefComposantPrlvtIndiv = value; }
        }
        
        private string _ClefComposantSequence;

        public string ClefComposantSequence
        {
            get { return _ClefComposantSequence; }
            set { _ClefComposantSequence = value; }
        }
        
        private string _NumSequence;

        public string NumSequence
        {
            get { return _NumSequence; }
            set { _NumSequence = value; }
        }
        
        private string _DateSequence;

        public string DateSequence
        {
            get { return _DateSequence; }
            set { _DateSequence = value; }
        }
        
        private string _HeureDeb;

        public string HeureDeb
        {
            get { return _HeureDeb; }
            set { _HeureDeb = value; }
        }
        
        private string _HeureFin;

        public string HeureFin
        {
            get { return _HeureFin; }
            set { _HeureFin = value; }
        }
        
        /// <summary>
        /// Duree is stored as given and is never derived from HeureDeb and HeureFin, so changing
        /// either time leaves it as it was.
        /// </summary>
        private string _Duree;

        public string Duree
        {
            get { return _Duree; }
            set { _Duree = value; }
        }
        
        private string _DebitInterm;

        public string DebitInterm
        {
            get { return _DebitInterm; }
            set { _DebitInterm = value; }
        }

    }
}
