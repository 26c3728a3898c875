namespace Torlavo.Virtualisation
{
    /// <summary>
    /// There are no comments for C_Z_Carrez_Details_base in the schema.
    /// </summary>
    public class C_Z_Carrez_Details_base
    {
        /// <summary>
        /// Every member of this class is a string, so a new instance holds null everywhere until a
        /// caller assigns a value. No setter checks format, length or emptiness.
        /// </summary>
        private string _id_classement_champs;
        
        private string _ClefComposantPiece;
        
        private string _ClefComposant;
        
        private string _Localistion;
        
        private string _Surface_1;
        
        private string _Surface_2;
        
        private string _Surface_3;
        
        private string _Surface_4;
        
        private string _Commantaires;
        
        private string _Data1;
        
        private string _Data2;
        
        private string _Data3;
        
        private string _Data4;
        
        private string _Data5;
        
        private string _Data6;
        
        private string _Data7;
        
        private string _Data8;
        
        private string _Data9;
        
        private string _Data10;
        
        private string _Data11;
        
        private string _Data12;
        
        private string _Code_Chk_Habitable;
        
        private string _Code_Outil_Mesure_Type;
        
        private string _Code_Outil_Mesure_XML;
        
        private string _Code_Outil_Mesure_Forme;

        /// <summary>
        /// There are no comments for id_classement_champs in the schema.
        /// </summary>
        public string id_classement_champs
        {
            get;
            set;
        }

        /// <summary>
        /// There are no comments for ClefComposantPiece in the schema.
        /// </summary>
        public string ClefComposantPiece
        {
            // This key and ClefComposant are plain strings with no link enforced between them. Any
            // pairing of a room with its component must be kept by whoever fills the record.
            get;
            set;
        }
        
        /// <summary>
        /// There are no comments for ClefComposant in the schema.
        /// </summary>
        public string ClefComposant
        {
            get;
            set;
        }
        
        /// <summary>
        /// There are no comments for Localistion in the schema.
        /// </summary>
        public string Localistion
        {
            // The name is spelled as shown, and any lookup by member name must match it exactly,
            // including serialisation and binding by property name.
            get;
            set;
        }
        
        /// <summary>
        /// There are no comments for Surface_1 in the schema.
        /// </summary>
        public string Surface_1
        {
            // Surface values are stored as text, not numbers. Parsing, the decimal separator and
            // the unit are left to the reader, and null or empty text reaches callers unchanged.
            get;
            set;
        }
        
        /// <summary>
        /// There are no comments for Surface_2 in the schema.
        /// </summary>
        public string Surface_2
        {
            get;
            set;
        }
        
        /// <summary>
        /// There are no comments for Surface_3 in the schema.
        /// </summary>
        public string Surface_3
        {
            get;
            set;
        }
        
        /// <summary>
        /// There are no comments for Surface_4 in the schema.
        /// </summary>
        public string Surface_4
        {
            // The four surface slots are independent. Nothing here sums them or requires them to
            // be filled in order, so an empty Surface_2 beside a filled Surface_3 is accepted.
            get;
            set;
        }
        
        /// <summary>
        /// There are no comments for Commantaires in the schema.
        /// </summary>
        public string Commantaires
        {
            // Free text with no length limit here.
            get;
            set;
        }
        
        /// <summary>
        /// There are no comments for Data1 in the schema.
        /// </summary>
        public string Data1
        {
            // Data1 to Data12 are untyped text slots. Their meaning is set only by the code that
            // writes and reads them, so moving a value between slots changes what it means to
            // those readers.
            get;
            set;
        }
        
        /// <summary>
        /// There are no comments for Data2 in the schema.
        /// </summary>
        public string Data2
        {
            get;
            set;
        }
        
        /// <summary>
        /// There are no comments for Data3 in the schema.
        /// </summary>
        public string Data3
        {
            get;
            set;
        }
        
        /// <summary>
        /// There are no comments for Data4 in the schema.
        /// </summary>
        public string Data4
        {
            get;
            set;
        }
        
        /// <summary>
        /// There are no comments for Data5 in the schema.
        /// </summary>
        public string Data5
        {
            get;
            set;
        }
        
        /// <summary>
        /// There are no comments for Data6 in the schema.
        /// </summary>
        public string Data6
        {
            get;
            set;
        }
        
        /// <summary>
        /// There are no comments for Data7 in the schema.
        /// </summary>
        public string Data7
        {
            get;
            set;
        }
        
        /// <summary>
        /// There are no comments for Data8 in the schema.
        /// </summary>
        public string Data8
        {
            get;
            set;
        }
        
        /// <summary>
        /// There are no comments for Data9 in the schema.
        /// </summary>
        public string Data9
        {
            get;
            set;
        }
        
        /// <summary>
        /// There are no comments for Data10 in the schema.
        /// </summary>
        public string Data10
        {
            get;
            set;
        }
        
        /// <summary>
        /// There are no comments for Data11 in the schema.
        /// </summary>
        public string Data11
        {
            get;
            set;
        }
        
        /// <summary>
        /// There are no comments for Data12 in the schema.
        /// </summary>
        public string Data12
        {
            get;
            set;
        }
        
        /// <summary>
        /// There are no comments for Code_Chk_Habitable in the schema.
        /// </summary>
        public string Code_Chk_Habitable
        {
            // Held as text rather than bool, so any check on this value must compare strings and
            // decide how to treat null.
            get;
            set;
        }
        
        /// <summary>
        /// There are no comments for Code_Outil_Mesure_Type in the schema.
        /// </summary>
        public string Code_Outil_Mesure_Type
        {
            // The three measuring-tool codes are set separately. Nothing here keeps the type, XML
            // and shape values consistent with one another.
            get;
            set;
        }
        
        /// <summary>
        /// There are no comments for Code_Outil_Mesure_XML in the schema.
        /// </summary>
        public string Code_Outil_Mesure_XML
        {
            // Stored as a plain string. This class neither validates nor parses the XML content.
            get;
            set;
        }
        
        /// <summary>
        /// There are no comments for Code_Outil_Mesure_Forme in the schema.
        /// </summary>
        public string Code_Outil_Mesure_Forme
        {
            get;
            set;
        }
    }
}
