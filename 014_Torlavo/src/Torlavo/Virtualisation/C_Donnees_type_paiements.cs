namespace Torlavo.Virtualisation
{
    /// <summary>
    /// One payment type; id is derived from the table's type_paiements_num during loading, not read
    /// directly.
    /// </summary>
    internal class C_Donnees_type_paiements
    {
        //Déclaration des variables classe

        private string _id;
        /// <summary>
        /// Also the key used to drop duplicates when the list is built.
        /// </summary>
        private string _type_paiements;



        //Propriétés classe
        public string id
        {
            get
            {
                return this._id;
            }
            set
            {
                this._id = value;
            }
        }

        public string type_paiements
        {
            get
            {
                return this._type_paiements;
            }
            set
            {
                this._type_paiements = value;
            }
        }

        


        //Le constructeur vide
        public C_Donnees_type_paiements ()
        {
        }


        //Le constructeur avec argument
        public C_Donnees_type_paiements(string __type_paiements)
        {
            //Sauvegarde des noms des variables locales dans les membres de la classe
            _type_paiements = __type_paiements;
        }
    }
}
