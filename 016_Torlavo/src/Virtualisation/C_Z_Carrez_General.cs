/*
 * Holds six general values as strings: Doc_Remis, HSP and the four surface figures Surface_Carrez,
 * Surface_Habitable, Surface_Sol and Surface_Ref. The properties store and return exactly what is
 * assigned, with no handling of units, format or range.
 */
namespace Torlavo.Virtualisation
{
    public class C_Z_Carrez_General
    {
        
        private string _Doc_Remis ;
        /// <summary>
        /// The surfaces are text, so a value such as "45,5" is kept as written. Any sum or
        /// comparison needs parsing with the right culture first.
        /// </summary>
        private string _Surface_Carrez ;
        private string _Surface_Habitable ;
        private string _Surface_Sol ;
        private string _Surface_Ref ;
        private string _HSP ;
        
        public string Doc_Remis
        {
            get
            {
                return this._Doc_Remis;
            }
            set
            {
                this._Doc_Remis = value;
            }
        }
        
        public string Surface_Carrez
        {
            get
            {
                return this._Surface_Carrez;
            }
            set
            {
                this._Surface_Carrez = value;
            }
        }
        
        public string Surface_Habitable
        {
            get
            {
                return this._Surface_Habitable;
            }
            set
            {
                this._Surface_Habitable = value;
            }
        }
        
        public string Surface_Sol
        {
            get
            {
                return this._Surface_Sol;
            }
            set
            {
                this._Surface_Sol = value;
            }
        }
        
        public string Surface_Ref
        {
            get
            {
                return this._Surface_Ref;
            }
            set
            {
                this._Surface_Ref = value;
            }
        }
        
        /// <summary>
        /// This is also text, and no relation to the surface fields is computed or checked.
        /// </summary>
        public string HSP
        {
            get
            {
                return this._HSP;
            }
            set
            {
                this._HSP = value;
            }
        }
        /// <summary>
        /// The body is empty, so every field stays null until it is set.
        /// </summary>
        public C_Z_Carrez_General() 
        {
        }
    }
}
