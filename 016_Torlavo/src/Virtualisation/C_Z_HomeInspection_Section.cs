/*
 * Holds one section's values as strings behind get/set properties over private fields, with no
 * validation. Its one computed member builds a display name by joining the section name and an
 * optional sub-section name. Unset values stay null, and flag-like values such as
 * Cout_Global_Manuel and NonApplicable are stored as text.
 */
using System.Windows.Forms;

namespace Torlavo.Virtualisation
{
    public class C_Z_HomeInspection_Section
    {
        public string ClefComposant { get => _ClefComposant; set => _ClefComposant = value; }
        public string Nom_Section { get => _Nom_Section; set => _Nom_Section = value; }
        public string Code3chr_Section { get => _Code3chr_Section; set => _Code3chr_Section = value; }
        public string CommentsCode { get => _CommentsCode; set => _CommentsCode = value; }
        public string Nom_SousSection { get => _Nom_SousSection; set => _Nom_SousSection = value; }
        public string Introduction { get => _Introduction; set => _Introduction = value; }
        public string Descriptif_Technique_XML { get => _Descriptif_Technique_XML; set => _Descriptif_Technique_XML = value; }
        public string Limitation { get => _Limitation; set => _Limitation = value; }
        public string Cout_Global { get => _Cout_Global; set => _Cout_Global = value; }
        public string Cout_Global_Manuel { get => _Cout_Global_Manuel; set => _Cout_Global_Manuel = value; }
        public string Photo { get => _Photo; set => _Photo = value; }
        public string NonApplicable { get => _NonApplicable; set => _NonApplicable = value; }

        public string Trier_Par_Localisation { get => _Trier_Par_Localisation; set => _Trier_Par_Localisation = value; }

        public string Nom_Section_Avec_sous_section()
        {
            string texte = Nom_Section;
            // Adds " - subname" only when the sub-section is non-empty: "Toiture" with "Bardeaux"
            // gives "Toiture - Bardeaux", and with null or "" gives "Toiture". A null Nom_Section
            // with a sub-section yields " - Bardeaux", since null joins as empty text; if both are
            // null the result is null.
            if(!(Nom_SousSection == "" || Nom_SousSection == null))
            {
                texte += " - " + Nom_SousSection;
            }
            return texte;
        }

        private string _ClefComposant;
        private string _Nom_Section;
        private string _Code3chr_Section;
        private string _CommentsCode;
        private string _Nom_SousSection;
        private string _Introduction;
        private string _Descriptif_Technique_XML;
        private string _Limitation;

        private string _Cout_Global;
        private string _Cout_Global_Manuel;
        private string _Photo;
        private string _NonApplicable;
        private string _Trier_Par_Localisation;
    }
}
