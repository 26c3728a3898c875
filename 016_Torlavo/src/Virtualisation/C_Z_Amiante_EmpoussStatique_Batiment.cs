/*
 * Holds one building's descriptive data as string properties, each a plain pass-through to a
 * private field with no checks or conversion, and provides a static helper that replaces a list of
 * these records with a copy ordered by building name.
 */
using System.Collections.Generic;
using System.Linq;

namespace Torlavo.Virtualisation
{
    public class C_Z_Amiante_EmpoussStatique_Batiment
    {
        public string id_classement_champs
        {
            get { return _id_classement_champs; }
            set { _id_classement_champs = value; }
        }

        /// <summary>
        /// Because the list is passed by ref, the caller's variable ends up pointing at a new
        /// sorted list, while the old list object keeps its order, so other references to it still
        /// see the unsorted sequence.
        /// </summary>
        public static void Trier_Batiment(ref List<C_Z_Amiante_EmpoussStatique_Batiment> _liste)
        {
            // OrderBy uses the default string comparer, so null names come first and equal names
            // keep their input order; for names "B", null, "A" the result is null, "A", "B".
            _liste = _liste.OrderBy(a => a.NomBatiment).ToList();
        }

        public C_Z_Amiante_EmpoussStatique_Batiment()
        {

        }

        public C_Z_Amiante_EmpoussStatique_Batiment(C_Z_Amiante_EmpoussStatique_Batiment element)
        {
        }

        public string ClefComposantBatiment { get => _ClefComposantBatiment; set => _ClefComposantBatiment = value; }
        public string NomBatiment { get => _NomBatiment; set => _NomBatiment = value; }
        public string ComplementBatiment { get => _ComplementBatiment; set => _ComplementBatiment = value; }
        public string Categorie { get => _Categorie; set => _Categorie = value; }
        public string Adresse { get => _Adresse; set => _Adresse = value; }
        public string CP { get => _CP; set => _CP = value; }
        public string Commune { get => _Commune; set => _Commune = value; }
        public string Annee { get => _Annee; set => _Annee = value; }
        public string Niveaux { get => _Niveaux; set => _Niveaux = value; }
        public string SurfaceAuSol { get => _SurfaceAuSol; set => _SurfaceAuSol = value; }
        public string Photo { get => _Photo; set => _Photo = value; }
        public string Plan { get => _Plan; set => _Plan = value; }

        private string _id_classement_champs;
        private string _ClefComposantBatiment;
        private string _NomBatiment;
        private string _ComplementBatiment;
        private string _Categorie;
        private string _Adresse;
        private string _CP;
        private string _Commune;
        private string _Annee;
        private string _Niveaux;
        private string _SurfaceAuSol;
        private string _Photo;
        private string _Plan;
    }
}
