/*
 * Describes one core sample as sixteen text fields plus a text sort key, with a copy constructor
 * and a static in-place sort over a list of samples. Every field is stored as raw text, and no
 * parsing or validation happens here. Copies take all sixteen data fields but restart the sort key
 * at "0", and the sort orders samples by comparing that key as text.
 */
namespace Torlavo.Virtualisation
{
    using System.Collections.Generic;

    public class C_Z_Amiante_HAP_Carotte
    {
        /// <summary>
        /// ID de l'entrée
        /// </summary>
        private string _id_classement_champs;
        public string id_classement_champs
        {
            get => _id_classement_champs;
            set => _id_classement_champs = value;
        }

        /// <summary>
        /// Trier la liste des carottes
        /// </summary>
        public static void Trier_Carotte(ref List<C_Z_Amiante_HAP_Carotte> _liste)
        {
            // Compares keys as culture-aware text, so "10" sorts before "2", and a null key sorts
            // before any non-null one. List.Sort is not stable, so entries with equal keys, such
            // as several left at the default "0", may come out in any relative order.
            _liste.Sort((x, y) => string.Compare(x.id_classement_champs, y.id_classement_champs));
        }

        /// <summary>
        /// Starts every data field as an empty string and the sort key as "0", so new samples all
        /// share one key until a caller assigns distinct ones.
        /// </summary>
        public C_Z_Amiante_HAP_Carotte()
        {
            _id_classement_champs = "0";
            _ClefComposant = "";
            _Reference = "";
            _CP = "";
            _Commune = "";
            _RDVoie = "";
            _PR = "";
            _Position = "";
            _Precision = "";
            _GeoLocX = "";
            _GeoLocY = "";
            _DatePrvlt = "";
            _Heure = "";
            _PhotoC = "";
            _PhotoA = "";
            _EpaisseurTotale = "";
            _Commentaire = "";
        }

        /// <summary>
        /// Copies all sixteen data fields from the given sample. Strings are immutable, so a later
        /// change to either object's properties does not affect the other. The sort key is not
        /// copied and restarts at "0". A null argument throws at the first property read.
        /// </summary>
        public C_Z_Amiante_HAP_Carotte(C_Z_Amiante_HAP_Carotte element)
        {
            _id_classement_champs = "0";
            _ClefComposant = element.ClefComposant;
            _Reference = element.Reference;
            _CP = element.CP;
            _Commune = element.Commune;
            _RDVoie = element.RDVoie;
            _PR = element.PR;
            _Position = element.Position;
            _Precision = element.Precision;
            _GeoLocX = element.GeoLocX;
            _GeoLocY = element.GeoLocY;
            _DatePrvlt = element.DatePrvlt;
            _Heure = element.Heure;
            _PhotoC = element.PhotoC;
            _PhotoA = element.PhotoA;
            _EpaisseurTotale = element.EpaisseurTotale;
            _Commentaire = element.Commentaire;
        }

        private string _ClefComposant;
        private string _Reference;
        private string _CP;
        private string _Commune;
        private string _RDVoie;
        private string _PR;
        private string _Position;
        private string _Precision;
        private string _GeoLocX;
        private string _GeoLocY;
        private string _DatePrvlt;
        private string _Heure;
        private string _PhotoC;
        private string _PhotoA;
        private string _EpaisseurTotale;
        private string _Commentaire;
        public string ClefComposant
        {
            get => _ClefComposant;
            set => _ClefComposant = value;
        }
        public string Reference
        {
            get => _Reference;
            set => _Reference = value;
        }
        public string CP
        {
            get => _CP;
            set => _CP = value;
        }
        public string Commune
        {
            get => _Commune;
            set => _Commune = value;
        }
        public string RDVoie
        {
            get => _RDVoie;
            set => _RDVoie = value;
        }
        public string PR
        {
            get => _PR;
            set => _PR = value;
        }
        public string Position
        {
            get => _Position;
            set => _Position = value;
        }
        public string Precision
        {
            get => _Precision;
            set => _Precision = value;
        }
        public string GeoLocX
        {
            get => _GeoLocX;
            set => _GeoLocX = value;
        }
        public string GeoLocY
        {
            get => _GeoLocY;
            set => _GeoLocY = value;
        }
        public string DatePrvlt
        {
            get => _DatePrvlt;
            set => _DatePrvlt = value;
        }
        public string Heure
        {
            get => _Heure;
            set => _Heure = value;
        }
        public string PhotoC
        {
            get => _PhotoC;
            set => _PhotoC = value;
        }
        public string PhotoA
        {
            get => _PhotoA;
            set => _PhotoA = value;
        }
        public string EpaisseurTotale
        {
            get => _EpaisseurTotale;
            set => _EpaisseurTotale = value;
        }
        public string Commentaire
        {
            get => _Commentaire;
            set => _Commentaire = value;
        }
    }
}
