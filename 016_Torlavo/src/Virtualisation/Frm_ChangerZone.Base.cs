// What the exchange-zone window (Frm_ChangerZone) reads: the
// program's base reached over ODBC (the data source Constantes.ODBCName, the base Constantes.BDSchema, one
// connection a user, ManageODBCClient), its exchange zones (table ZECHANGE: reference ZE, label ZE_LIB, password
// ZE_MDP, ZE_ACTIVE; schema Frm_ChangerZone_ZECHANGE.sql, one zone active at a time), the zone chosen
// (Config_*_ZE, applied by LoadConfig: its reference names the base the program connects to) and the
// window's trace (Trace.Debut/Fin, into Mdl_Debug's debug log).
using System.Collections.Generic;
using System.Data.Odbc;
using Logiciel.C_Base.Defines;
using Logiciel.C_Base.Fonctions;

namespace Torlavo.Virtualisation
{
    public partial class Frm_ChangerZone
    {
        /// <summary>The texts of the activation button, which tell a zone's state.</summary>
        static class Langue
        {
            internal const string _LibelleActive = "Active";
            internal const string _Libelleàactiver = "À activer";
        }
    }

    internal static partial class Constantes
    {
        /// <summary>The ODBC data source of the program's base.</summary>
        internal static string ODBCName = "Torlavo";
        /// <summary>The base (schema) the program works in: the reference of the exchange zone chosen.</summary>
        internal static string BDSchema = "torlavo";
    }
}

namespace Torlavo.Virtualisation.Globale
{
    internal static class Variables_locales
    {
        internal static C_LOGICIEL_QUERIES Queries;
        /// <summary>Zones given by the caller; when empty, the window reads them from the base.</summary>
        internal static List<C_ZECHANGE> ReturnListe_ZE = new List<C_ZECHANGE>();
        internal static string Config_Reference_ZE = "";
        internal static string Config_Mot_de_passe_ZE = "";
        internal static string Config_Nom_ZE = "";
        /// <summary>The user whose connections the program holds.</summary>
        internal static string _UtilisateurConnexion = "";

        /// <summary>Applies the zone chosen: its reference is the base the program connects to.</summary>
        internal static void LoadConfig()
        {
            if (!string.IsNullOrEmpty(Config_Reference_ZE))
                Constantes.BDSchema = Config_Reference_ZE;
        }

        /// <summary>Opens the user's connection to a base of the data source.</summary>
        internal static void ConnectADO(string source, string schema)
        {
            var connexion = new OdbcConnection("DSN=" + source + ";Database=" + schema + ";");
            connexion.Open();
            ManageODBCClient.Current.Ajouter(_UtilisateurConnexion, connexion);
        }
    }
}

namespace Logiciel.C_Base.Defines
{
    /// <summary>An exchange zone: its reference, label, password and whether it is the active one.</summary>
    internal class C_ZECHANGE
    {
        internal string ZE;
        internal string ZE_LIB;
        internal string ZE_MDP;
        internal bool ZE_ACTIVE;
    }
}

namespace Logiciel.C_Base.Fonctions
{
    /// <summary>The open ODBC connections, by user.</summary>
    internal sealed class ManageODBCClient
    {
        internal static readonly ManageODBCClient Current = new ManageODBCClient();
        readonly Dictionary<string, OdbcConnection> _connexions = new Dictionary<string, OdbcConnection>();

        internal void Ajouter(string utilisateur, OdbcConnection connexion)
        {
            UnloadConnexions(utilisateur);
            _connexions[utilisateur ?? ""] = connexion;
        }

        /// <summary>The user's connection, opened on the current base when there is none.</summary>
        internal OdbcConnection Connexion(string utilisateur)
        {
            if (!_connexions.TryGetValue(utilisateur ?? "", out OdbcConnection connexion))
            {
                Torlavo.Virtualisation.Globale.Variables_locales.ConnectADO(Torlavo.Virtualisation.Constantes.ODBCName, Torlavo.Virtualisation.Constantes.BDSchema);
                connexion = _connexions[utilisateur ?? ""];
            }
            return connexion;
        }

        internal void UnloadConnexions(string utilisateur)
        {
            if (_connexions.TryGetValue(utilisateur ?? "", out OdbcConnection connexion))
            {
                connexion.Dispose();
                _connexions.Remove(utilisateur ?? "");
            }
        }
    }

    /// <summary>The queries of the exchange zones, on the user's connection.</summary>
    internal class C_LOGICIEL_QUERIES
    {
        OdbcCommand Commande(string sql)
        {
            return new OdbcCommand(sql, ManageODBCClient.Current.Connexion(Torlavo.Virtualisation.Globale.Variables_locales._UtilisateurConnexion));
        }

        internal List<C_ZECHANGE> GET_ZONE_ECHANGE_ACTIVE()
        {
            var zones = new List<C_ZECHANGE>();
            using (OdbcCommand commande = Commande("SELECT ZE, ZE_LIB, ZE_MDP, ZE_ACTIVE FROM ZECHANGE ORDER BY ZE_LIB"))
            using (OdbcDataReader lecteur = commande.ExecuteReader())
            {
                while (lecteur.Read())
                    zones.Add(new C_ZECHANGE { ZE = lecteur[0].ToString(), ZE_LIB = lecteur[1].ToString(), ZE_MDP = lecteur[2].ToString(), ZE_ACTIVE = System.Convert.ToBoolean(lecteur[3]) });
            }
            return zones;
        }

        internal void SET_ZONE_ECHANGE_INACTIVE()
        {
            using (OdbcCommand commande = Commande("UPDATE ZECHANGE SET ZE_ACTIVE = 0"))
                commande.ExecuteNonQuery();
        }

        /// <summary>Makes the zone of this label the active one.</summary>
        internal void UPDATE_ZONE_ECHANGE_ACTIVE(string libelle)
        {
            SET_ZONE_ECHANGE_INACTIVE();
            using (OdbcCommand commande = Commande("UPDATE ZECHANGE SET ZE_ACTIVE = 1 WHERE ZE_LIB = ?"))
            {
                commande.Parameters.AddWithValue("@libelle", libelle);
                commande.ExecuteNonQuery();
            }
        }
    }

    /// <summary>The trace of the windows' steps, in the debug log.</summary>
    internal static class Trace
    {
        internal static void Debut(string classe, string methode)
        {
            Torlavo.Fonction_Communes.Mdl_Debug.Ajouter_log_dans_fichier_mode_debug_txt("Début " + classe + "." + methode);
        }

        internal static void Fin()
        {
            Torlavo.Fonction_Communes.Mdl_Debug.Ajouter_log_dans_fichier_mode_debug_txt("Fin");
        }
    }
}
