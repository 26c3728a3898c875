using System;
using System.Collections.Generic;
using System.Data.SQLite;
using ConstDeclarations;

namespace Torlavo.Virtualisation
{
    /// <summary>
    /// The loaders that the lists of the parasite survey (Liste_EP_*) call with their query: the rows of the
    /// common SQLite base (Fonctions_BDD.OU), columns ref_parties and NomParties, as
    /// C_General_Particules_noms reads its view. The list is replaced only once every row is read.
    /// </summary>
    internal static class Mdl_Chargement_EP
    {
        internal static List<T> Lire<T>(string sSQL, Func<string, string, T> creer)
        {
            var liste = new List<T>();
            using (var connexion = new SQLiteConnection(Fonctions_BDD.OU.Db_Commun_SQLite))
            {
                connexion.Open();
                using (var commande = new SQLiteCommand(sSQL, connexion))
                using (SQLiteDataReader lecteur = commande.ExecuteReader())
                    while (lecteur.Read())
                        liste.Add(creer(lecteur["ref_parties"].ToString(), lecteur["NomParties"].ToString()));
            }
            return liste;
        }
    }

    public partial class Liste_EP_InsectesTER
    {
        private static void liste_EP_Insectes(string sSQL) => _EP_Insectes = Mdl_Chargement_EP.Lire(sSQL, (r, n) => new C_EP_InsectesTER(r, n));
    }

    public partial class Liste_EP_Objets_de_l_inspection
    {
        private static void liste_EP_Objets_de_l_inspection(string sSQL) => _EP_Objets_de_l_inspection = Mdl_Chargement_EP.Lire(sSQL, (r, n) => new C_EP_Objets_de_l_inspection(r, n));
    }

    public partial class Liste_EP_Parties
    {
        private static void liste_EP_Parties(string sSQL) => _EP_Parties = Mdl_Chargement_EP.Lire(sSQL, (r, n) => new C_EP_Parties(r, n));
    }

    public partial class Liste_EP_Parties_2
    {
        private static void liste_EP_Parties_2(string sSQL) => _EP_Parties_2 = Mdl_Chargement_EP.Lire(sSQL, (r, n) => new C_EP_Parties_2(r, n));
    }

    public partial class Liste_EP_Parties_type
    {
        private static void liste_EP_Parties_type(string sSQL) => _EP_Parties_type = Mdl_Chargement_EP.Lire(sSQL, (r, n) => new C_EP_Parties_type(r, n));
    }

    public partial class Liste_EP_Pb_rencontres
    {
        private static void liste_EP_Pb_rencontres(string sSQL) => _EP_Pb_rencontres = Mdl_Chargement_EP.Lire(sSQL, (r, n) => new C_EP_Pb_rencontres(r, n));
    }

    public partial class Liste_EP_Incdices_Force
    {
        private static void liste_EP_Incdices_Force(string sSQL) => _EP_Incdices_Force = Mdl_Chargement_EP.Lire(sSQL, (r, n) => new C_EP_Incdices_Force(r, n));
    }

    public partial class Liste_EP_Sondages
    {
        private static void liste_EP_Sondages(string sSQL) => _EP_Sondages = Mdl_Chargement_EP.Lire(sSQL, (r, n) => new C_EP_Sondages(r, n));
    }
}
