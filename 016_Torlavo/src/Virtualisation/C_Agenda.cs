/*
 * Holds one agenda entry as a set of public string properties. Each property reads and writes its
 * own private field directly, with no validation, defaults or conversion. Dates, hours, duration,
 * the all-day flag, priority, progress, category, repetition and colour are all kept as text, so
 * callers must handle parsing, formatting and keeping these fields consistent with each other.
 * Every property of a new instance is null until it is assigned.
 */
namespace Torlavo.Virtualisation
{
    public class C_Agenda
    {
        private string _Ref;
        public string Ref
        {
            get { return _Ref; }
            set { _Ref = value; }
        }
        private string _Tache;
        public string Tache
        {
            get { return _Tache; }
            set { _Tache = value; }
        }
        private string _Localisation;
        public string Localisation
        {
            get { return _Localisation; }
            set { _Localisation = value; }
        }
        /// <summary>
        /// Start and end dates are separate strings with no format imposed. Nothing here checks
        /// that Date_fin comes after Date_debut, and comparing them as strings orders them by
        /// character rather than by calendar.
        /// </summary>
        private string _Date_debut;
        public string Date_debut
        {
            get { return _Date_debut; }
            set { _Date_debut = value; }
        }
        private string _Date_fin;
        public string Date_fin
        {
            get { return _Date_fin; }
            set { _Date_fin = value; }
        }
        private string _Heure_debut;
        public string Heure_debut
        {
            get { return _Heure_debut; }
            set { _Heure_debut = value; }
        }
        private string _Heure_fin;
        public string Heure_fin
        {
            get { return _Heure_fin; }
            set { _Heure_fin = value; }
        }
        /// <summary>
        /// Kept on its own rather than derived from the start and end fields, so it can disagree
        /// with them if a caller updates one and not the others.
        /// </summary>
        private string _Durée;
        public string Durée
        {
            get { return _Durée; }
            set { _Durée = value; }
        }
        /// <summary>
        /// Whether the entry spans the whole day is stored as a string, not a bool, so the code
        /// that fills it decides which values mean yes or no.
        /// </summary>
        private string _Journe_complete;
        public string Journe_complete
        {
            get { return _Journe_complete; }
            set { _Journe_complete = value; }
        }
        private string _Priorite;
        public string Priorite
        {
            get { return _Priorite; }
            set { _Priorite = value; }
        }
        private string _Avancement;
        public string Avancement
        {
            get { return _Avancement; }
            set { _Avancement = value; }
        }
        private string _Catergorie;
        public string Catergorie
        {
            get { return _Catergorie; }
            set { _Catergorie = value; }
        }
        private string _Notes;
        public string Notes
        {
            get { return _Notes; }
            set { _Notes = value; }
        }
        private string _Repeter_tache;
        public string Repeter_tache
        {
            get { return _Repeter_tache; }
            set { _Repeter_tache = value; }
        }
        private string _Donnee1;
        public string Donnee1
        {
            get { return _Donnee1; }
            set { _Donnee1 = value; }
        }
        /// <summary>
        /// Colour is split across four independent strings. Nothing requires all four to be set
        /// together or limits their values.
        /// </summary>
        private string _CouleurA;
        public string CouleurA
        {
            get { return _CouleurA; }
            set { _CouleurA = value; }
        }
        private string _CouleurR;
        public string CouleurR
        {
            get { return _CouleurR; }
            set { _CouleurR = value; }
        }
        private string _CouleurG;
        public string CouleurG
        {
            get { return _CouleurG; }
            set { _CouleurG = value; }
        }
        private string _CouleurB;
        public string CouleurB
        {
            get { return _CouleurB; }
            set { _CouleurB = value; }
        }
    }
}
