/*
 * Holds one payment line of an invoice: row number, payment and order references, payment type,
 * amount, date as text and as an integer code, invoice id and deposit number. Clef, Designation
 * and Montant_TTC expose the same data under the older base's names, as text.
 * determiner_numero_suivant_Paiements derives the next row number from a list.
 */
using System;
using System.Collections.Generic;

namespace Torlavo.Virtualisation
{
    public class C_Donnees_Facture_Paiements
    {
        private Int64 _No;
        private String _RéfPaiement;
        private String _RéfCommande;
        private String _Type_Paiement;
        private Double _Quantite_payee;
        private String _Date_paiement;
        private String _Id_facturation;
        private Int32 _CodeDate_paiement;
        private String _NumeroDepot;
        public Boolean nouvelleLigne; //champ permettant de savoir si on doit insérer une nouvelle ligne  dans la table ou non.  

        public C_Donnees_Facture_Paiements()
        {
        }

        /// <summary>
        /// The copy constructor copies nothing; the result has default values and nouvelleLigne is
        /// false.
        /// </summary>
        public C_Donnees_Facture_Paiements(C_Donnees_Facture_Paiements _C_Donnees_Facture_Paiements)
        {
        }

        // The payment under the names of the older invoice base (FACTURATION_PAIEMENT), which C__Dossier reads.
        public string Clef { get => RéfPaiement; set => RéfPaiement = value; }
        public string Designation { get => Type_Paiement; set => Type_Paiement = value; }
        /// <summary>
        /// Reading formats the amount in the current culture, so 12.5 may show as 12,5. Writing
        /// turns commas into points, and Val then reads the leading number: 12,50 gives 12.5, 1
        /// 234,5 gives 1234.5 because Val skips spaces, and null or letters give 0.
        /// </summary>
        public string Montant_TTC { get => Quantite_payee.ToString(); set => Quantite_payee = Microsoft.VisualBasic.Conversion.Val(("" + value).Replace(",", ".")); }

        public Int64 No
        {
            get { return this._No; }
            set
            {
                this._No = value;
            }
        }

        public String RéfPaiement
        {
            get { return this._RéfPaiement; }
            set
            {
                this._RéfPaiement = value;
            }
        }

        public String RéfCommande
        {
            get { return this._RéfCommande; }
            set
            {
                this._RéfCommande = value;
            }
        }

        public String Type_Paiement
        {
            get { return this._Type_Paiement; }
            set
            {
                this._Type_Paiement = value;
            }
        }

        public Double Quantite_payee
        {
            get { return this._Quantite_payee; }
            set
            {
                this._Quantite_payee = value;
            }
        }

        public String Date_paiement
        {
            get { return this._Date_paiement; }
            set
            {
                this._Date_paiement = value;
            }
        }

        public String Id_facturation
        {
            get { return this._Id_facturation; }
            set
            {
                this._Id_facturation = value;
            }
        }

        public Int32 CodeDate_paiement
        {
            get { return this._CodeDate_paiement; }
            set
            {
                this._CodeDate_paiement = value;
            }
        }

        public String NumeroDepot
        {
            get { return this._NumeroDepot; }
            set
            {
                this._NumeroDepot = value;
            }
        }

        /// <summary>
        /// Returns the last item's No plus one, not the maximum. With Nos 3, 7 and 5 it returns 6,
        /// an empty list gives 1, and a null list throws.
        /// </summary>
        public static Int64 determiner_numero_suivant_Paiements(List<C_Donnees_Facture_Paiements> liste)
        {
            Int64 dernier = 0;

            foreach (C_Donnees_Facture_Paiements item in liste)
            {
                dernier = item.No;
            }
            return (dernier + 1);
        }
    }
}
