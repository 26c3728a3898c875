namespace Torlavo.Fonction_Communes
{
    public class C_Langues_Logiciel
    {
        /// <summary>The texts object of one language, as 012's explorer makes it for its Traduction.</summary>
        public C_Langues_Logiciel(C_Langue_Logiciel langue) { Langue_des_textes = langue; }
        public readonly C_Langue_Logiciel Langue_des_textes;
        /// <summary>The language's name ("Francais", "Anglais", "Espagnol"), as the keyboards compare it.</summary>
        public string Langue_Texte => Langue_des_textes.ToString();

        /// <summary>
        /// Adding members at the end keeps the numeric values of existing ones, which matters if
        /// they are stored or cast as integers.
        /// </summary>
        public enum C_Langue_Logiciel
        {
            Francais,
            Anglais,
            Espagnol,
            // No language set yet (002's address book then keeps its designer texts).
            Aucune_langue_active
        }
        public enum C_Pays_Logiciel
        {
            France,
            USA,
            Espagne,
            CANADA,
            England,
            Mexico,
            Belgium,
            Italy,
            Switzerland,
            Deutschland,
        }
        /// <summary>
        /// Mutable static fields shared by the whole process; any change is seen by every form at
        /// once.
        /// </summary>
        public static C_Langue_Logiciel Langue_Programme = C_Langue_Logiciel.Francais;
        public static C_Pays_Logiciel Pays_Programme = C_Pays_Logiciel.France;
        /// <summary>The key of the program's language (0 French, 1 English, 2 Spanish).</summary>
        public static int KEY_LANGUE => (int)Langue_Programme;
    }
}
