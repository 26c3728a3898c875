/*
 * Holds one record of nineteen text values as plain get/set properties over private string fields,
 * with a static method that sorts a list of records by id_classement_champs. The sort and the
 * empty constructor match those of C_Z_Exp_Handicape_ADAP_15797_2. Records of both types therefore
 * order the same way when given the same key values. No property validates, trims or converts what
 * it is given.
 */
using System.Collections.Generic;
using System.Linq;

namespace Torlavo.Virtualisation
{
    public class C_Z_Exp_Handicape_ADAP_Demandeur
    {
        private string _ClefComposant;
        private string _Txt_demandeur_DateNaissance;
        /// <summary>
        /// The three Chk_ values are strings like every other field. Nothing here ties them
        /// together or limits them to a true/false form, so more than one can hold a value at once,
        /// and any check on them falls to the caller.
        /// </summary>
        private string _Chk_demandeur_PMoral;
        private string _Chk_demandeur_Mr;
        private string _Chk_demandeur_Mme;
        private string _Txt_demandeur_prenom;
        private string _Txt_demandeur_siret;
        private string _Txt_demandeur_Cedex;
        private string _Txt_demandeur_BP;
        private string _Txt_demandeur_Port;
        private string _Txt_demandeur_Fixe;
        private string _Txt_demandeur_CP;
        private string _Txt_demandeur_Mail;
        private string _Txt_demandeur_Loc;
        private string _Txt_demandeur_no;
        private string _Txt_demandeur_rue;
        private string _Txt_demandeur_RS;
        private string _Txt_demandeur_nom;
        /// <summary>
        /// Declared last among the fields but exposed first. Its value alone decides the order
        /// produced by Trier_id_classement_champs.
        /// </summary>
        private string _id_classement_champs;
        
        public string id_classement_champs
        {
            get { return _id_classement_champs; }
            set { _id_classement_champs = value; }
        }

        /// <summary>
        /// Replaces the caller's list reference with a newly built sorted copy, so other references
        /// to the old list still see the old order. Comparison is by string, not number: keys "2",
        /// "10" and null come out as null, "10", "2". Items with equal keys keep their relative
        /// order because OrderBy is stable. Passing a null list throws ArgumentNullException before
        /// any sorting.
        /// </summary>
        public static void Trier_id_classement_champs(ref List<C_Z_Exp_Handicape_ADAP_Demandeur> _liste)
        {
            _liste = (from a in _liste
                      orderby a.id_classement_champs
                      select a).ToList();
        }

        /// <summary>
        /// Leaves all nineteen fields null. A record built this way and never assigned sorts to the
        /// front of any list passed to the sort.
        /// </summary>
        public C_Z_Exp_Handicape_ADAP_Demandeur()
        { }

        /// <summary>
        /// A property of the same name exists on C_Z_Exp_Handicape_ADAP_15797_2, but nothing in
        /// either class links or compares the two values.
        /// </summary>
        public string ClefComposant
        {
            get { return _ClefComposant; }
            set { _ClefComposant = value; }
        }

        public string Txt_demandeur_DateNaissance
        {
            get { return _Txt_demandeur_DateNaissance; }
            set { _Txt_demandeur_DateNaissance = value; }
        }

        public string Chk_demandeur_PMoral
        {
            get { return _Chk_demandeur_PMoral; }
            set { _Chk_demandeur_PMoral = value; }
        }

        public string Chk_demandeur_Mr
        {
            get { return _Chk_demandeur_Mr; }
            set { _Chk_demandeur_Mr = value; }
        }

        public string Chk_demandeur_Mme
        {
            get { return _Chk_demandeur_Mme; }
            set { _Chk_demandeur_Mme = value; }
        }

        public string Txt_demandeur_prenom
        {
            get { return _Txt_demandeur_prenom; }
            set { _Txt_demandeur_prenom = value; }
        }

        public string Txt_demandeur_siret
        {
            get { return _Txt_demandeur_siret; }
            set { _Txt_demandeur_siret = value; }
        }

        public string Txt_demandeur_Cedex
        {
            get { return _Txt_demandeur_Cedex; }
            set { _Txt_demandeur_Cedex = value; }
        }

        public string Txt_demandeur_BP
        {
            get { return _Txt_demandeur_BP; }
            set { _Txt_demandeur_BP = value; }
        }

        public string Txt_demandeur_Port
        {
            get { return _Txt_demandeur_Port; }
            set { _Txt_demandeur_Port = value; }
        }

        public string Txt_demandeur_Fixe
        {
            get { return _Txt_demandeur_Fixe; }
            set { _Txt_demandeur_Fixe = value; }
        }

        public string Txt_demandeur_CP
        {
            get { return _Txt_demandeur_CP; }
            set { _Txt_demandeur_CP = value; }
        }

        public string Txt_demandeur_Mail
        {
            get { return _Txt_demandeur_Mail; }
            set { _Txt_demandeur_Mail = value; }
        }

        public string Txt_demandeur_Loc
        {
            get { return _Txt_demandeur_Loc; }
            set { _Txt_demandeur_Loc = value; }
        }

        public string Txt_demandeur_no
        {
            get { return _Txt_demandeur_no; }
            set { _Txt_demandeur_no = value; }
        }

        public string Txt_demandeur_rue
        {
            get { return _Txt_demandeur_rue; }
            set { _Txt_demandeur_rue = value; }
        }

        public string Txt_demandeur_RS
        {
            get { return _Txt_demandeur_RS; }
            set { _Txt_demandeur_RS = value; }
        }

        public string Txt_demandeur_nom
        {
            get { return _Txt_demandeur_nom; }
            set { _Txt_demandeur_nom = value; }
        }
    }
}
