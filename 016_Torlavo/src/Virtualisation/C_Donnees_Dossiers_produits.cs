/*
 * Describes one product line (number, label, unit price, tax rate) and provides a static sort that
 * orders a list of them by product number, then by label.
 */
using System.Collections.Generic;
using System.Linq;
namespace Torlavo.Virtualisation
{
    public class C_Donnees_Dossiers_produits
    {
        private int _No;
        public int No
        {
            get { return _No; }
            set { _No = value; }
        }
        private string _Numero_produit;
        public string Numero_produit
        {
            get { return _Numero_produit; }
            set { _Numero_produit = value; }
        }
        private string _produit;
        public string Produit
        {
            get { return _produit; }
            set { _produit = value; }
        }

        private double _PrixUnitaire;
        public double PrixUnitaire
        {
            get { return _PrixUnitaire; }
            set { _PrixUnitaire = value; }
        }
        private double _TauxTVA;
        public double TauxTVA
        {
            get { return _TauxTVA; }
            set { _TauxTVA = value; }
        }
        /// <summary>
        /// Leaves No, PrixUnitaire and TauxTVA at 0 and both strings null.
        /// </summary>
        public C_Donnees_Dossiers_produits()
        {
          
        }
        public C_Donnees_Dossiers_produits(int __No, string __Numero_produit, string __produit, double __PrixUnitaire, double __TauxTVA)
        {
            No = __No;
            Numero_produit = __Numero_produit;
            Produit = __produit;
            PrixUnitaire = __PrixUnitaire;
            TauxTVA = __TauxTVA;
        }
        /// <summary>
        /// Builds a new sorted list and assigns it back through ref, so the caller's variable sees
        /// the new order while the old List object is left as it was. A property cannot be passed
        /// by ref, so to sort the shared list in Liste_Donnees_Dossiers_produits, copy it to a
        /// local, sort it, then assign it back. Example: ("B","x"), ("A","z"), ("A","y") becomes
        /// ("A","y"), ("A","z"), ("B","x").
        /// </summary>
        public static void Trier_Numero_produit_Produit(ref List<C_Donnees_Dossiers_produits> _liste)
        {
            _liste=_liste.OrderBy(a => a.Numero_produit).ThenBy(b => b.Produit).ToList();            
        }
    }
}
