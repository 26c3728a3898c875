/*
 * Models rows of a risk table as two plain records whose members are all strings, and sorts lists
 * of the first kind. C_Z_Risques_pro holds a row's keys, work unit, phase and risk, its rating and
 * measure columns, one column for each of the twelve months and a Supprimer column.
 * C_Z_Risques_pro_Unite holds a ClefComposantUnite key together with Data_00 and Description. The
 * only behaviour is the static sort, which replaces the caller's list with a copy ordered by unit,
 * then phase, then risk.
 */
using System.Collections.Generic;
using System.Linq;

namespace Torlavo.Virtualisation
{
    public class C_Z_Risques_pro
    {
            /// <summary>
            /// Neither constructor assigns any field, so every property returns null until its
            /// setter has been called.
            /// </summary>
            string _ClefComposantUnite;
            string _ClefComposant;
            string _UniteTravail;
            string _PhasesTravail;
            string _Risque;
            string _Dommage;
            string _Prevention;
            /// <summary>
            /// Gravite, Duree, Frequence, Probabilite and Resultat are stored as text, and nothing
            /// in this class parses, checks or computes them, so a caller doing arithmetic must
            /// convert them itself.
            /// </summary>
            string _Gravite;
            string _Duree;
            string _Frequence;
            string _NbPersonnes;
            string _MesuresProtection;
            string _Probabilite;
            string _Resultat;
            string _Actions;
            string _Photo;
            string _NomPersonne;
            /// <summary>
            /// One field per calendar month, from January to December, each an independent string
            /// with no link between them.
            /// </summary>
            string _MoisJanvier;
            string _MoisFevrier;
            string _MoisMars;
            string _MoisAvril;
            string _MoisMai;
            string _MoisJuin;
            string _MoisJuillet;
            string _MoisAout;
            string _MoisSeptembre;
            string _MoisOctobre;
            string _MoisNovembre;
            string _MoisDecembre;
            string _Supprimer;
           
        public C_Z_Risques_pro()
        {
        }
        public C_Z_Risques_pro(C_Z_Risques_pro _Composant)
        {
        }
        public string ClefComposantUnite
        {
            get { return _ClefComposantUnite; }
            set { _ClefComposantUnite = value; }
        }
        public string ClefComposant
        {
            get { return _ClefComposant; }
            set { _ClefComposant = value; }
        }
        public string UniteTravail
        {
            get { return _UniteTravail; }
            set { _UniteTravail = value; }
        }
        public string PhasesTravail
        {
            get { return _PhasesTravail; }
            set { _PhasesTravail = value; }
        }
        public string Risque
        {
            get { return _Risque; }
            set { _Risque = value; }
        }
        public string Dommage
        {
            get { return _Dommage; }
            set { _Dommage = value; }
        }
        public string Prevention
        {
            get { return _Prevention; }
            set { _Prevention = value; }
        }
        public string Gravite
        {
            get { return _Gravite; }
            set { _Gravite = value; }
        }
        public string Duree
        {
            get { return _Duree; }
            set { _Duree = value; }
        }
        public string Frequence
        {
            get { return _Frequence; }
            set { _Frequence = value; }
        }
        public string NbPersonnes
        {
            get { return _NbPersonnes; }
            set { _NbPersonnes = value; }
        }
        public string MesuresProtection
        {
            get { return _MesuresProtection; }
            set { _MesuresProtection = value; }
        }
        public string Probabilite
        {
            get { return _Probabilite; }
            set { _Probabilite = value; }
        }
        public string Resultat
        {
            get { return _Resultat; }
            set { _Resultat = value; }
        }
        public string Actions
        {
            get { return _Actions; }
            set { _Actions = value; }
        }
        public string Photo
        {
            get { return _Photo; }
            set { _Photo = value; }
        }
        public string Supprimer
        {
            get { return _Supprimer; }
            set { _Supprimer = value; }
        }
        public string NomPersonne
        {
            get { return _NomPersonne; }
            set { _NomPersonne = value; }
        }
        public string MoisJanvier
        {
            get { return _MoisJanvier; }
            set { _MoisJanvier = value; }
        }
        public string MoisFevrier
        {
            get { return _MoisFevrier; }
            set { _MoisFevrier = value; }
        }
        public string MoisMars
        {
            get { return _MoisMars; }
            set { _MoisMars = value; }
        }
        public string MoisAvril
        {
            get { return _MoisAvril; }
            set { _MoisAvril = value; }
        }
        public string MoisMai
        {
            get { return _MoisMai; }
            set { _MoisMai = value; }
        }
        public string MoisJuin
        {
            get { return _MoisJuin; }
            set { _MoisJuin = value; }
        }
        public string MoisJuillet
        {
            get { return _MoisJuillet; }
            set { _MoisJuillet = value; }
        }
        public string MoisAout
        {
            get { return _MoisAout; }
            set { _MoisAout = value; }
        }
        public string MoisSeptembre
        {
            get { return _MoisSeptembre; }
            set { _MoisSeptembre = value; }
        }
        public string MoisOctobre
        {
            get { return _MoisOctobre; }
            set { _MoisOctobre = value; }
        }
        public string MoisNovembre
        {
            get { return _MoisNovembre; }
            set { _MoisNovembre = value; }
        }
        public string MoisDecembre
        {
            get { return _MoisDecembre; }
            set { _MoisDecembre = value; }
        }

        /// <summary>
        /// The sort builds a new list and writes it back through ref, so the caller's variable then
        /// points to that list. The old List object is not reordered, and any other reference to it
        /// keeps the old order. OrderBy and ThenBy are stable, so rows equal on all three keys keep
        /// their input order. The keys use the default culture-aware string comparison, and null
        /// keys come before non-null ones. Example: (U2,P1,R1), (U1,P2,R1), (U1,P1,R3) becomes
        /// (U1,P1,R3), (U1,P2,R1), (U2,P1,R1).
        /// </summary>
        public static void Trier_UniteTravail_PhasesTravail_Risque(ref List<C_Z_Risques_pro> _liste)
        {            
            // ToList forces the deferred query to run here, before the reference is replaced. A
            // null list throws an ArgumentNullException from OrderBy, a null element throws inside
            // the key lambda, and an empty list gives a new empty list.
            _liste = _liste.OrderBy(x => x.UniteTravail).ThenBy(y => y.PhasesTravail).ThenBy(z => z.Risque).ToList();
        }
    }
    /// <summary>
    /// A second record with three string properties, one of them named ClefComposantUnite as in
    /// C_Z_Risques_pro. Nothing in this class reads or compares that key.
    /// </summary>
    public class C_Z_Risques_pro_Unite
    {
        public C_Z_Risques_pro_Unite()
        {
        }
        public C_Z_Risques_pro_Unite(C_Z_Risques_pro_Unite _Composant)
        {
        }

        
            /// <summary>
            /// As in the class above, no constructor sets these fields, so each stays null until it
            /// is assigned.
            /// </summary>
            string _ClefComposantUnite;
            string _Data_00;
            string _Description;

            public string ClefComposantUnite
            {
                get { return _ClefComposantUnite; }
                set { _ClefComposantUnite = value; }
            }
            public string Data_00
            {
                get { return _Data_00; }
                set { _Data_00 = value; }
            }
            public string Description
            {
                get { return _Description; }
                set { _Description = value; }
            }

        
    }
}
