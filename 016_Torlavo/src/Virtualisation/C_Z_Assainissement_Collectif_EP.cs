/*
 * Groups the values of one checked item into nine independent string slots: ClefComposant, Piece,
 * Nombre, ElementControle, Specificite, Conformite, Observation, Photo and id_classement_champs.
 * Each public property reads or writes its own private field directly, with no checks, trimming or
 * conversion, so whatever a caller stores comes back unchanged. Instances share no state and need
 * no call order, and a new object reports null for every property until each one is set.
 */
namespace Torlavo.Virtualisation
{
    public class C_Z_Assainissement_Collectif_EP
    {
        
        private string _ClefComposant ;
        private string _Piece ;
        /// <summary>
        /// Kept as text, so a count such as "3" is never parsed here, and a value like "" or "abc"
        /// is stored just as readily.
        /// </summary>
        private string _Nombre ;
        private string _ElementControle ;
        private string _Specificite ;
        private string _Conformite ;
        private string _Observation ;
        private string _Photo ;
        private string _id_classement_champs ;
        
        
        public string id_classement_champs
        {
            get
            {
                return this._id_classement_champs;
            }
            set
            {
                this._id_classement_champs = value;
            }
        }        

        /// <summary>
        /// Sets nothing, so all nine fields start as null rather than as empty strings.
        /// </summary>
        public C_Z_Assainissement_Collectif_EP()
        {
        }

        public C_Z_Assainissement_Collectif_EP(C_Z_Assainissement_Collectif_EP _C_Z_Assainissement_Collectif_EP, bool changer_clef_compsant)
        {
        }

        public string ClefComposant
        {
            get
            {
                return this._ClefComposant;
            }
            set
            {
                this._ClefComposant = value;
            }
        }
        
        public string Piece
        {
            get
            {
                return this._Piece;
            }
            set
            {
                this._Piece = value;
            }
        }
        
        public string Nombre
        {
            get
            {
                return this._Nombre;
            }
            set
            {
                this._Nombre = value;
            }
        }
        
        public string ElementControle
        {
            get
            {
                return this._ElementControle;
            }
            set
            {
                this._ElementControle = value;
            }
        }
        
        public string Specificite
        {
            get
            {
                return this._Specificite;
            }
            set
            {
                this._Specificite = value;
            }
        }
        
        /// <summary>
        /// Any string is accepted, because this class does not limit it to a fixed set of answers.
        /// </summary>
        public string Conformite
        {
            get
            {
                return this._Conformite;
            }
            set
            {
                this._Conformite = value;
            }
        }
        
        public string Observation
        {
            get
            {
                return this._Observation;
            }
            set
            {
                this._Observation = value;
            }
        }
        
        /// <summary>
        /// Stores only a string, not image bytes, so loading any picture it refers to happens
        /// outside this class.
        /// </summary>
        public string Photo
        {
            get
            {
                return this._Photo;
            }
            set
            {
                this._Photo = value;
            }
        }
    }
}
