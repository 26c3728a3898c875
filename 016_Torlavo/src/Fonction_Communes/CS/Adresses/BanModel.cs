namespace Torlavo.Fonction_Communes.CS.Adresses
{
    /// <summary>
    /// Classe contenant les données que Torlavo récupère de BAN (Base Adresse Nationale).
    /// </summary>
    public class BanModel
    {
        /// <summary>
        /// Only these fields are kept from a BAN result; an empty string or null means the service
        /// left that field out.
        /// </summary>
        public string Id { get; set; }
        public string Label { get; set; }
        public string Name { get; set; }
        public string PostCode { get; set; }
        public string City { get; set; }
    }
}
