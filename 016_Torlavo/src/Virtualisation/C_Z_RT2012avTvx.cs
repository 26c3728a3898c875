/*
 * Carries the values of one record as text: a person's and a company's names, the client's
 * locality, postal code and address, two surfaces, bbio against bbiomax with their difference, the
 * bay surface compared with shab, a feasibility conclusion, an energy consumption figure and
 * yearly operating cost, and a set of renewable energy options. There are twenty-nine private
 * strings, each behind a get/set property that neither checks nor converts. Numeric-looking values
 * therefore stay as text, and any arithmetic or comparison must parse them first. With no explicit
 * constructor, every value starts as null.
 */
using System;
using System.Windows.Forms;

namespace Torlavo.Virtualisation
{
    public class C_Z_RT2012avTvx
    {
        private String _nom;
        private String _prenom;
        private String _nomconstruction;
        private String _nomentreprise;
        private String _localitedonneurdordre;
        private String _cpdonneurdordre;
        private String _adressedonneurdordre;
        /// <summary>
        /// Surfaces are text; comparing them as strings would put "100" before "99", so they must
        /// be parsed before any numeric check.
        /// </summary>
        private String _shab;
        private String _shon;
        private String _bbio;
        private String _bbiomax;
        /// <summary>
        /// This result is stored, not computed; changing bbio or bbiomax leaves it unchanged until
        /// a caller sets it again.
        /// </summary>
        private String _diffbbiobbiomaxresultat;
        private String _surfacedebaies;
        /// <summary>
        /// Likewise stored as given; nothing here recomputes it from surfacedebaies and shab.
        /// </summary>
        private String _diffsurfacebaiesshabresultat;
        /// <summary>
        /// The conclusion is free text, with no link to the two result fields above.
        /// </summary>
        private String _conclusionfaisabilite;
        private String _valeurconsommationenergie;
        private String _coutannuelexploitation;
        private String _capteurthermiquecible;
        /// <summary>
        /// Stored separately from raccordementreseauchaleur2 below; setting one never changes the
        /// other.
        /// </summary>
        private String _raccordementreseauchaleur;
        private String _contributionenergierenouvelable;
        private String _recoursenergierenouvelableenvisagees;
        private String _appareilelectriqueindividuel;
        private String _productionchauffage;
        private String _capteursolairethermique;
        private String _boisenergie;
        private String _panneauxsolairephotovoltaique;
        private String _raccordementreseauchaleur2;
        private String _autresenergie;
        /// <summary>
        /// Separate from recoursenergierenouvelableenvisagees despite the similar name; each holds
        /// its own value.
        /// </summary>
        private String _energierenouvelableenvisagees;

        public String nom { get { return _nom; } set { _nom = value; } }
        public String prenom { get { return _prenom; } set { _prenom = value; } }
        public String nomconstruction { get { return _nomconstruction; } set { _nomconstruction = value; } }
        public String nomentreprise { get { return _nomentreprise; } set { _nomentreprise = value; } }
        public String localitedonneurdordre { get { return _localitedonneurdordre; } set { _localitedonneurdordre = value; } }
        public String cpdonneurdordre { get { return _cpdonneurdordre; } set { _cpdonneurdordre = value; } }
        public String adressedonneurdordre { get { return _adressedonneurdordre; } set { _adressedonneurdordre = value; } }
        public String shab { get { return _shab; } set { _shab = value; } }
        public String shon { get { return _shon; } set { _shon = value; } }
        public String bbio { get { return _bbio; } set { _bbio = value; } }
        public String bbiomax { get { return _bbiomax; } set { _bbiomax = value; } }
        public String diffbbiobbiomaxresultat { get { return _diffbbiobbiomaxresultat; } set { _diffbbiobbiomaxresultat = value; } }
        public String surfacedebaies { get { return _surfacedebaies; } set { _surfacedebaies = value; } }
        public String diffsurfacebaiesshabresultat { get { return _diffsurfacebaiesshabresultat; } set { _diffsurfacebaiesshabresultat = value; } }
        public String conclusionfaisabilite { get { return _conclusionfaisabilite; } set { _conclusionfaisabilite = value; } }
        public String valeurconsommationenergie { get { return _valeurconsommationenergie; } set { _valeurconsommationenergie = value; } }
        public String coutannuelexploitation { get { return _coutannuelexploitation; } set { _coutannuelexploitation = value; } }
        public String capteurthermiquecible { get { return _capteurthermiquecible; } set { _capteurthermiquecible = value; } }
        public String raccordementreseauchaleur { get { return _raccordementreseauchaleur; } set { _raccordementreseauchaleur = value; } }
        public String contributionenergierenouvelable { get { return _contributionenergierenouvelable; } set { _contributionenergierenouvelable = value; } }
        public String recoursenergierenouvelableenvisagees { get { return _recoursenergierenouvelableenvisagees; } set { _recoursenergierenouvelableenvisagees = value; } }
        public String appareilelectriqueindividuel { get { return _appareilelectriqueindividuel; } set { _appareilelectriqueindividuel = value; } }
        public String productionchauffage { get { return _productionchauffage; } set { _productionchauffage = value; } }
        public String capteursolairethermique { get { return _capteursolairethermique; } set { _capteursolairethermique = value; } }
        public String boisenergie { get { return _boisenergie; } set { _boisenergie = value; } }
        public String panneauxsolairephotovoltaique { get { return _panneauxsolairephotovoltaique; } set { _panneauxsolairephotovoltaique = value; } }
        public String raccordementreseauchaleur2 { get { return _raccordementreseauchaleur2; } set { _raccordementreseauchaleur2 = value; } }
        public String autresenergie { get { return _autresenergie; } set { _autresenergie = value; } }
        public String energierenouvelableenvisagees { get { return _energierenouvelableenvisagees; } set { _energierenouvelableenvisagees = value; } }
    }
}
