/*
 * Holds one photo entry of a report and where it sits (localisation, prestation, ouvrage, partie,
 * description, plan identifier, paths), plus the manual-numbering texts used when that placement
 * is absent. Prestation alone decides the display mode: Affichage_Automatique tests it, and
 * Ouvrage_Affichage uses that answer to pick either the full ouvrage text or the manual text. The
 * copy constructor duplicates an entry and can leave its key unset so the copy receives a new one.
 * Two static methods sort a caller's list in place, either by the ranking key or by the placement
 * hierarchy that ends at the photo name.
 */
#pragma warning disable CS8600, CS8602, CS8603, CS8604, CS8619, CS8625
using System;
using System.Collections.Generic;


namespace Torlavo.Virtualisation
{
    public class C_General_Photo
    {

        // Torlavo : champs supplémentaire dans le modèle torlavo à partir de la version du 31/08/2023
        private string _id_classement_champs;
        private string _ClefComposant;

        // Champs obligatoire
        private string _Photo;          
        
        // Champs obligatoire si non rempli, fonction manuelle
        private string _Num_pour_affectation;
        /// <summary>
        /// Txt_manuel is the value Ouvrage_Affichage returns whenever the entry is not in automatic
        /// mode.
        /// </summary>
        private string _Txt_manuel;
        private string _Txt_manuel_str;
        private string _Txt_manuel_NP_ajouter_num_photo;     
        
        // Champs obligatoire c'est ce champ qui control l'affichage en plan auto ou manuel
        string _Localistion;
        string _Prestation;
        string _Ouvrage;
        string _Ouvrage_txt_complet; //Attention une incidence Torlavo : Prestation!partie!Generale aura partie Génerale Non pris en compte
        string _Partie;             //Donc il faut ajouter partie générale en Prestation!paaarie!Ouvrage
        string _Description;
        string _Indentif_plan;
       
        public string id_classement_champs { get; set; }      
        /// <summary>
        /// Sorts the given list in place by id_classement_champs using string.Compare, which is
        /// culture-sensitive and places a null key before any non-null key. List.Sort is not
        /// stable, so entries with equal keys may change their relative order. The list reference
        /// itself is never replaced despite the ref parameter.
        /// </summary>
        public static void Trier_id_classement_champs(ref List<C_General_Photo> _liste)
        {          
            _liste.Sort(delegate (C_General_Photo _c_a, C_General_Photo _c_b) { return string.Compare(_c_a.id_classement_champs, _c_b.id_classement_champs); });
        }


        // V5 localisation
        string _Chemin_acces;             
        string _Acces_relatif;

        // CONSTRUCTEUR
        public C_General_Photo() { }
        /// <summary>
        /// Builds a field-by-field copy of __Photo. When Renouvelle_clef is true, ClefComposant is
        /// not copied and stays null, so the caller must assign a new key. Every other property is
        /// copied, id_classement_champs included. Strings are immutable, so sharing them between
        /// the two objects cannot let a change to one reach the other.
        /// </summary>
        public C_General_Photo(C_General_Photo __Photo, bool Renouvelle_clef) 
        {
            if (Renouvelle_clef == false) { this.ClefComposant = __Photo.ClefComposant; }
            this.id_classement_champs = __Photo.id_classement_champs;
            this.Photo = __Photo.Photo;
            this.Localistion = __Photo.Localistion;
            this.Prestation = __Photo.Prestation;
            this.Ouvrage = __Photo.Ouvrage;
            this.Ouvrage_txt_complet = __Photo.Ouvrage_txt_complet;
            this.Partie = __Photo.Partie;
            this.Description = __Photo.Description;
            this.Indentif_plan = __Photo.Indentif_plan;
            this.Chemin_acces = __Photo.Chemin_acces;
            this.Acces_relatif = __Photo.Acces_relatif;

            this.Num_pour_affectation = __Photo.Num_pour_affectation;
            this.Txt_manuel = __Photo.Txt_manuel;
            this.Txt_manuel_str  = __Photo.Txt_manuel_str;
            this.Txt_manuel_NP_ajouter_num_photo = __Photo.Txt_manuel_NP_ajouter_num_photo;
        }

        public string ClefComposant { get; set; }
        
        public string Photo
        {
            get { return _Photo; }
            set { _Photo = value; }
        }

        public string Localistion
        {
            get { return _Localistion; }
            set { _Localistion = value; }
        }
        public string Prestation
        {
            get { return _Prestation; }
            set { _Prestation = value; }
        }

        /// <summary>
        /// Returns true only when Prestation holds at least one character, so a null or empty
        /// Prestation selects manual display. A whitespace-only value such as " " still counts as
        /// filled.
        /// </summary>
        public bool Affichage_Automatique()
        {
            if ( (_Prestation == null) || (_Prestation == ""))
            {                
                return false;
            }
            else
            {
                return true;
            }
        }
        // methode pour tester le remplissage pour l'affichage dans la ralbenex
        public string Ouvrage_Affichage()
        {
            // Automatic mode returns Ouvrage_txt_complet. Otherwise the raw manual text field is
            // returned, which can itself be null when neither was filled.
            if (Affichage_Automatique() == true)
            {
                return Ouvrage_txt_complet;
            }
            else
            {
                return _Txt_manuel;
            }
        }

        public string Ouvrage
        {
            get { return _Ouvrage; }
            set { _Ouvrage = value; }
        }
        public string Ouvrage_txt_complet
        {
            get { return _Ouvrage_txt_complet; }
            set { _Ouvrage_txt_complet = value; }
        }

        public string Partie
        {
            get { return _Partie; }
            set { _Partie = value; }
        }
        
        public string Description
        {
            get { return _Description; }
            set { _Description = value; }
        }
        public string Indentif_plan
        {
            get { return _Indentif_plan; }
            set { _Indentif_plan = value; }
        }


        public string Chemin_acces
        {
            get { return _Chemin_acces; }
            set { _Chemin_acces = value; }
        }
        public string Acces_relatif
        {
            get { return _Acces_relatif; }
            set { _Acces_relatif = value; }
        }
        public string Num_pour_affectation
        {
            get { return _Num_pour_affectation; }
            set { _Num_pour_affectation = value; }
        }
        public string Txt_manuel
        {
            get { return _Txt_manuel; }
            set { _Txt_manuel = value; }
        }
        public string Txt_manuel_str
        {
            get { return _Txt_manuel_str; }
            set { _Txt_manuel_str = value; }
        }

        public string Txt_manuel_NP_ajouter_num_photo
        {
            get { return _Txt_manuel_NP_ajouter_num_photo; }
            set { _Txt_manuel_NP_ajouter_num_photo = value; }
        }

        /// <summary>
        /// Sorts by Prestation, then Ouvrage, Partie and Description, with nulls first at each
        /// level. Two photos null at the same level compare equal, and later fields are not
        /// consulted. Photos equal on all four fields are ordered by Photo.
        /// </summary>
        public static void Trier_Prestation_Photo_Ouvrage( ref List<C_General_Photo> _liste)
        {
            // Each level tests equality with the ordinal != operator but orders with CompareTo,
            // which uses the current culture. For example, Prestation "A" against "B" differs, so
            // the result is "A".CompareTo("B"), a negative value, and Ouvrage is never read.
            _liste.Sort(delegate (C_General_Photo a, C_General_Photo b)
            {
                if (a.Prestation == null && b.Prestation == null) return 0;
                else if (a.Prestation == null) return -1;
                else if (b.Prestation == null) return 1;
                else if (a.Prestation != b.Prestation) return a.Prestation.CompareTo(b.Prestation);
                else
                {
                    if (a.Ouvrage == null && b.Ouvrage == null) return 0;
                    else if (a.Ouvrage == null) return -1;
                    else if (b.Ouvrage == null) return 1;
                    else if (a.Ouvrage != b.Ouvrage) return a.Ouvrage.CompareTo(b.Ouvrage);
                    else
                    {
                        if (a.Partie == null && b.Partie == null) return 0;
                        else if (a.Partie == null) return -1;
                        else if (b.Partie == null) return 1;
                        else if (a.Partie != b.Partie) return a.Partie.CompareTo(b.Partie);
                        else
                        {
                            // Reaching the final Photo comparison requires a.Photo to be non-null,
                            // because CompareTo is called on it as an instance method. A null
                            // there throws inside the comparison, which List.Sort reports as
                            // InvalidOperationException.
                            if (a.Description == null && b.Description == null) return 0;
                            else if (a.Description == null) return -1;
                            else if (b.Description == null) return 1;
                            else if (a.Description != b.Description) return a.Description.CompareTo(b.Description);
                            else return a.Photo.CompareTo(b.Photo);
                        }
                    }
                }
            });
            
        }




    }
}
