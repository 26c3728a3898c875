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
        /// <summary>The program's language under the name 003's input boxes read.</summary>
        public static C_Langue_Logiciel Langue_Logiciel_utilisee => Langue_Programme;
        public static C_Pays_Logiciel Pays_Programme = C_Pays_Logiciel.France;

        /// <summary>The languages of the texts objects (MyLangue).</summary>
        public enum Langue { Fr, En, Es }

        /// <summary>
        /// The texts of 003's input box of many choices (Input_Long_texte_Choix_multiples), as it asks them:
        /// MyLangue.Create[set, language]. There is no translation: every language has the
        /// program's own texts, those of the menu that the box dispatches on.
        /// </summary>
        public class MyLangue
        {
            public static MyLangue Create => new MyLangue();
            public C_Textes_Boutons this[int jeu, Langue langue] => new C_Textes_Boutons();
        }

        public class C_Textes_Boutons
        {
            public string Editer_Texte_Bouton => "Editer texte bouton";
            public string Supprimer_Texte_Bouton => "Supprimer texte bouton";
            public string Entrez_un_text => "Entrez un texte";
        }
        /// <summary>The key of the program's language (0 French, 1 English, 2 Spanish).</summary>
        public static int KEY_LANGUE => (int)Langue_Programme;
    }
}
