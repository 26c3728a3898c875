/*
 * Holds one service line of an invoice: product, unit price before tax, VAT rate, quantity,
 * discount percentage and the stored totals. The string properties from Clef to Remise_Negociation
 * expose the same values as text under the older base's names, parsing input through Nombre.
 * Prix_unitaire_HT applies the discount. The static helpers compute the next row number and
 * renumber a list by row order.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using System.Windows.Forms;

namespace Torlavo.Virtualisation
{
    public class C_Donnees_Facture_Prestations
    {
        private Int64 _No;
        private String _Num_facturation;
        private String _RéfCommande;
        private String _Produit;
        private String _Nomproduit;
        private Double _PrixUnitaire;
        private Double _TauxTVA;
        private Double _Quantité;
        private Double _Remise;
        private Double _total_HT;
        private Double _TVA;
        private Double _total_TTC;
        private String _Id_facturation;
        public Boolean nouvelleLigne; //champ permettant de savoir si on doit insérer une nouvelle ligne  dans la table ou non.  

        public C_Donnees_Facture_Prestations()
        {
        }

        /// <summary>
        /// The copy constructor copies nothing; every field stays at its default.
        /// </summary>
        public C_Donnees_Facture_Prestations(C_Donnees_Facture_Prestations _C_Donnees_Facture_Prestations)
        {
        }

        // The line under the names of the older invoice base (FACTURATION_PRESTATION), which C__Dossier
        // reads and totals: its fields as texts, a comma or a point before the decimals.
        private static double Nombre(string texte) => Microsoft.VisualBasic.Conversion.Val(("" + texte).Replace(",", "."));
        public string Clef { get => Num_facturation; set => Num_facturation = value; }
        public string IDFactures_dans_la_facture { get => Id_facturation; set => Id_facturation = value; }
        public string Designation { get => Nomproduit; set => Nomproduit = value; }
        /// <summary>
        /// Each setter parses with Nombre, so 2,5 becomes 2.5 and unparseable text becomes 0. Each
        /// getter formats in the current culture, so a round trip can change the text.
        /// </summary>
        public string Qte_article { get => Quantité.ToString(); set => Quantité = Nombre(value); }
        public string Taux_TVA { get => TauxTVA.ToString(); set => TauxTVA = Nombre(value); }
        /// <summary>
        /// Montant_HT and Total only store the values given; nothing here recomputes them from
        /// price, quantity or rate.
        /// </summary>
        public string Montant_HT { get => total_HT.ToString(); set => total_HT = Nombre(value); }
        public string Montant_TVA { get => TVA.ToString(); set => TVA = Nombre(value); }
        public string Total { get => total_TTC.ToString(); set => total_TTC = Nombre(value); }
        public string Remise_Negociation { get => Remise.ToString(); set => Remise = Nombre(value); }
        /// <summary>The unit price including tax as that base gives it (PrixUnitaire is excluding tax).</summary>
        public string Prix_unitaire_TTC { get; set; }

        public Int64 No
        {
            get { return this._No; }
            set
            {
                this._No = value;
            }
        }

        public String Num_facturation
        {
            get { return this._Num_facturation; }
            set
            {
                this._Num_facturation = value;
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

        public String Produit
        {
            get { return this._Produit; }
            set
            {
                this._Produit = value;
            }
        }

        public String Nomproduit
        {
            get { return this._Nomproduit; }
            set
            {
                this._Nomproduit = value;
            }
        }

        public Double PrixUnitaire
        {
            get { return this._PrixUnitaire; }
            set
            {
                this._PrixUnitaire = value;
            }
        }

        public Double TauxTVA
        {
            get { return this._TauxTVA; }
            set
            {
                this._TauxTVA = value;
            }
        }

        public Double Quantité
        {
            get { return this._Quantité; }
            set
            {
                this._Quantité = value;
            }
        }

        public Double Remise
        {
            get { return this._Remise; }
            set
            {
                this._Remise = value;
            }
        }

        public Double total_HT
        {
            get { return this._total_HT; }
            set
            {
                this._total_HT = value;
            }
        }

        public Double TVA
        {
            get { return this._TVA; }
            set
            {
                this._TVA = value;
            }
        }

        public Double total_TTC
        {
            get { return this._total_TTC; }
            set
            {
                this._total_TTC = value;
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

        /// <summary>
        /// Applies Remise as a percentage: price 200 with Remise 15 gives 200 - 200 times 0.15 =
        /// 170. Quantity and VAT are not applied.
        /// </summary>
        public Double Prix_unitaire_HT()
        {
            //on effectue la remise
            return (this.PrixUnitaire - (this.PrixUnitaire * (this.Remise / 100)));
        }

        /// <summary>
        /// Returns the last item's No plus one, not the maximum; an empty list gives 1.
        /// </summary>
        public static Int64 determiner_numero_suivant_Prestattion(List<C_Donnees_Facture_Prestations> liste)
        {
            Int64 dernier = 0;

            foreach (C_Donnees_Facture_Prestations item in liste)
            {
                dernier = item.No;
            }
            return (dernier + 1);
        }

        /// <summary>
        /// Sorts by No and renumbers from 0, so Nos 5, 2 and 9 become 0, 1 and 2 in that order. The
        /// No of the objects themselves is changed, so other references to them see the new
        /// numbers, and the caller's variable then points to the new sorted list. A null list is
        /// left as is.
        /// </summary>
        public static void Trier_id_classement_champs(ref List<C_Donnees_Facture_Prestations> _liste)
        {
            if (_liste == null)
                return;

            // OrderBy is a stable sort, so lines with equal No keep their original relative order.
            List<C_Donnees_Facture_Prestations> listeClasz = _liste.OrderBy(item => item.No).ToList();

            int i;
            i = 0;

            foreach (C_Donnees_Facture_Prestations item in listeClasz)
            {
                item.No = (i);
                i++;
            }

            _liste = listeClasz;
        }
    }
}
