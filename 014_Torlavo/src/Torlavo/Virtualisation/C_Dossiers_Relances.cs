/*
 * Holds the data of one dossier relance as plain text: each of the seventeen members is a string
 * field exposed through a property whose getter returns it and whose setter stores the value as
 * given. Nothing is validated, converted or derived, so null, empty or malformed values pass
 * through unchanged, and a new instance has every property null until a caller sets it.
 */
namespace Torlavo.Virtualisation
{
    internal class C_Dossiers_Relances
    {
        /// <summary>
        /// All fields are strings, including the numbers, postal code, dates and amounts, so any
        /// arithmetic, sorting or date comparison must parse them first; for example, sorting
        /// amounts as text puts "100" before "20".
        /// </summary>
        private string _id;
        private string _Num_relance;
        private string _Nom_relance;
        private string _Date_BugVB;
        private string _num_facture;
        private string _Adresse_relance;
        private string _Num_devis;
        private string _num_dossier;
        private string _Nom_donneur_ordre;
        private string _Nom_proprietaire;
        private string _Bien_Adresse;
        private string _Bien_CP;
        private string _Bien_Ville;
        /// <summary>
        /// Facture_date and Echeance_facture are kept as text, so their format is whatever the
        /// caller supplied, and nothing checks that the due date follows the invoice date.
        /// </summary>
        private string _Facture_date;
        private string _Echeance_facture;
        /// <summary>
        /// Montant_due and TTC are independent strings; nothing here keeps them consistent with
        /// each other or with the invoice they belong to.
        /// </summary>
        private string _Montant_due;
        private string _TTC;



        //Propriétés de classe
        public string id
        {
            get
            {
                return this._id;
            }
            // As in every setter of this class, the value is stored as is, with no null, empty or
            // format check.
            set
            {
                this._id = value;
            }
        }

        public string Num_relance
        {
            get
            {
                return this._Num_relance;
            }
            set
            {
                this._Num_relance = value;
            }
        }

        public string Nom_relance
        {
            get
            {
                return this._Nom_relance;
            }
            set
            {
                this._Nom_relance = value;
            }
        }

        /// <summary>
        /// Date_BugVB is handled like the other members: a plain string with no date parsing on
        /// either get or set.
        /// </summary>
        public string Date_BugVB
        {
            get
            {
                return this._Date_BugVB;
            }
            set
            {
                this._Date_BugVB = value;
            }
        }

        public string num_facture
        {
            get
            {
                return this._num_facture;
            }
            set
            {
                this._num_facture = value;
            }
        }

        public string Adresse_relance
        {
            get
            {
                return this._Adresse_relance;
            }
            set
            {
                this._Adresse_relance = value;
            }
        }

        public string Num_devis
        {
            get
            {
                return this._Num_devis;
            }
            set
            {
                this._Num_devis = value;
            }
        }

        public string num_dossier
        {
            get
            {
                return this._num_dossier;
            }
            set
            {
                this._num_dossier = value;
            }
        }

        public string Nom_donneur_ordre
        {
            get
            {
                return this._Nom_donneur_ordre;
            }
            set
            {
                this._Nom_donneur_ordre = value;
            }
        }

        public string Nom_proprietaire
        {
            get
            {
                return this._Nom_proprietaire;
            }
            set
            {
                this._Nom_proprietaire = value;
            }
        }

        public string Bien_Adresse
        {
            get
            {
                return this._Bien_Adresse;
            }
            set
            {
                this._Bien_Adresse = value;
            }
        }

        public string Bien_CP
        {
            get
            {
                return this._Bien_CP;
            }
            set
            {
                this._Bien_CP = value;
            }
        }

        public string Bien_Ville
        {
            get
            {
                return this._Bien_Ville;
            }
            set
            {
                this._Bien_Ville = value;
            }
        }

        public string Facture_date
        {
            get
            {
                return this._Facture_date;
            }
            set
            {
                this._Facture_date = value;
            }
        }

        public string Echeance_facture
        {
            get
            {
                return this._Echeance_facture;
            }
            set
            {
                this._Echeance_facture = value;
            }
        }

        /// <summary>
        /// Reading an amount back gives exactly the text that was set, for example "1 250,00" keeps
        /// its space and comma.
        /// </summary>
        public string Montant_due
        {
            get
            {
                return this._Montant_due;
            }
            set
            {
                this._Montant_due = value;
            }
        }

        public string TTC
        {
            get
            {
                return this._TTC;
            }
            set
            {
                this._TTC = value;
            }
        }

        
    }
}
