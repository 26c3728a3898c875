namespace Torlavo.Fonction_Communes
{
    public static  class Variables_Class_C_Mode_Client
    {
        /// <summary>
        /// Mode non déploiement client avec Torlavo_Debug en valeur
        /// </summary>
        public static string Mode_Clients_Debug = "";
    }
}
