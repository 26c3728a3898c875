/*
 * Holds two strings for one comment entry; as written, both constructors ignore their arguments,
 * and both properties return null and discard any value assigned to them.
 */
namespace Torlavo.Virtualisation
{
public class C_CREP_CommentairesTVX
    {
#region "Attributs"
private string _ref_parties;
private string _NomParties;
#endregion
#region "Constructeur"
public C_CREP_CommentairesTVX()
{
}
public C_CREP_CommentairesTVX(string __ref_parties, string __NomParties)
{
}
#endregion
#region "Propriétés"
public string ref_parties
{
get
{
return default;}
set
{
}
}
public string NomParties
{
get
{
return default;}
set
{
}
}
#endregion
        // Fin de la classe
    }
}
